' Both functions turn a trimmed, upper-cased instrument name into a numeric rule through a chain
' of If/ElseIf branches where the first matching branch wins. IsValidString compares a text value
' against a per-instrument minimum and returns whether it passes. GetReadableDecimalPlaces returns
' a fixed per-instrument number, and for a few names picks the number from an integer argument.
' For "DC GAUSS STANDARD" and "MICROWAVE ANNIHILATOR", both also read the shared
' GlobalVariables.gJobType, so the result can change with the current job type even when the
' arguments are the same.
Imports DevExpress.Office.Utils
Imports System.Math
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts at True, so any name not listed below passes whatever the value is. The value is read
    ''' with Val, which parses its leading number: "12 units" gives 12, while "abc" or "" gives 0,
    ''' and 0 fails every listed minimum.
    ''' </summary>
    Private Function IsValidString(pCalibrationInstrumentName As String, pStringValue As String) As Boolean
        Dim bReturn As Boolean = True
        ' Trimming and upper-casing makes " ci lts " match "CI LTS". A name of Nothing throws at
        ' Trim before any branch is tested.
        pCalibrationInstrumentName = pCalibrationInstrumentName.Trim.ToUpper
        ' In each branch, the name and the below-minimum test are joined by And. If the name
        ' matches but the value meets its minimum, the branch is skipped and the search goes on,
        ' usually ending with True. For example, "CI LTS" with "8.5" gives 8.5 < 10, which is
        ' False, while "12" passes.
        If pCalibrationInstrumentName = "CI AREA STANDARD" And Val(pStringValue) < 10 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "CI LOWER TRANSFER STANDARD" And Val(pStringValue) < 20 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "CI CFC STANDARD" And Val(pStringValue) < 10 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "CI FLOW STANDARD" And Val(pStringValue) < 10 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "CI FREQUENCY STANDARD" And Val(pStringValue) < 10 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "CI FLOW STANDARD" And Val(pStringValue) < 10 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "CI WORKING STANDARD" And Val(pStringValue) < 5 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "CI REFERENCE STANDARD" And Val(pStringValue) < 5 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "LIQUID FLOW" And Val(pStringValue) < 1 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "PROVER" And Val(pStringValue) < 0.1 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "FLOW METER" And Val(pStringValue) < 5 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "CI LTS" And Val(pStringValue) < 10 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "CI STS" And Val(pStringValue) < 20 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "CI CELL" And Val(pStringValue) < 5 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "CI CT" And Val(pStringValue) < 5 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "CI VIBRATION STANDARD" And Val(pStringValue) < 10 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "CI ZMF" And Val(pStringValue) < 10 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "CI CAPACITANCE STD" And Val(pStringValue) < 10 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "HMC" And Val(pStringValue) < 10 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "SINGLE PHASE PROGRAM SOURCE" And Val(pStringValue) < 10 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "DC GAUSS STANDARD" And Val(pStringValue) < 10 And GlobalVariables.gJobType = "Spot Check" Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "DC GAUSS STANDARD" And Val(pStringValue) < 5 And GlobalVariables.gJobType = "Full Calibration" Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "ROTATING COIL SYSTEM" And Val(pStringValue) < 10 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "MICROWAVE ANNIHILATOR" And Val(pStringValue) < 30 And GlobalVariables.gJobType = "Full Calibration" Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "CI CELL/ACCELLEROMETER" Then
            If Val(pStringValue) >= 25 Or Val(pStringValue) >= 30 Then
                bReturn = True
            Else
                bReturn = False
            End If
        ElseIf pCalibrationInstrumentName = "CCT STANDARD" Then
            If Val(pStringValue) >= 2 Or Val(pStringValue) >= 10 Then
                bReturn = True
            Else
                bReturn = False
            End If
        ElseIf pCalibrationInstrumentName = "CI FREQUENCY STANDARD" And Val(pStringValue) < 10 Then
            bReturn = False
        ElseIf pCalibrationInstrumentName = "CI SPL SOURCE" Then
            ' The smaller bound of 1 decides here, so "1" passes and "0.5" fails.
            If Val(pStringValue) >= 2 Or Val(pStringValue) >= 1 Then
                bReturn = True
            Else
                bReturn = False
            End If
        ElseIf pCalibrationInstrumentName = "THERMAL IMAGER" Then
            ' The bound of 5 decides, so "6" passes even though it is below 10.
            If Val(pStringValue) >= 10 Or Val(pStringValue) >= 5 Then
                bReturn = True
            Else
                bReturn = False
            End If
        ElseIf pCalibrationInstrumentName = "CT BOX" Then
            ' Passes from 1 upward, so "1.5" is accepted.
            If Val(pStringValue) >= 2 Or Val(pStringValue) >= 1 Then
                bReturn = True
            Else
                bReturn = False
            End If
        ElseIf pCalibrationInstrumentName = "POWER SOURCE" Then
            ' The bound of 2 decides, so "3" passes and "1" fails.
            If Val(pStringValue) >= 2 Or Val(pStringValue) >= 10 Then
                bReturn = True
            Else
                bReturn = False
            End If
        End If

        ' Returns True for unlisted names, and for listed names whose value met the minimum.
        Return bReturn
    End Function

    ''' <summary>
    ''' Unlisted names return 0.0. Most names map to a constant and ignore pValue; only the tiered
    ''' branches near the end read it. Like IsValidString, the result for "DC GAUSS STANDARD" and
    ''' "MICROWAVE ANNIHILATOR" depends on gJobType.
    ''' </summary>
    Private Function GetReadableDecimalPlaces(pCalibrationInstrumentName As String, pValue As Integer) As Double
        Dim dblValue As Double = 0.0
        ' Uses the same trim and upper-case step as IsValidString, so the same spellings match
        ' both functions.
        pCalibrationInstrumentName = pCalibrationInstrumentName.Trim.ToUpper
        If pCalibrationInstrumentName = "CI AREA STANDARD" Then
            dblValue = 20.0
        ElseIf pCalibrationInstrumentName = "CI LT THERMOCOUPLE" Then
            dblValue = 10.0
        ElseIf pCalibrationInstrumentName = "CI PRESSURE BALANCE" Then
            dblValue = 30.0
        ElseIf pCalibrationInstrumentName = "CI HT THERMOCOUPLE" Then
            dblValue = 30.0
        ElseIf pCalibrationInstrumentName = "CI FLOW STANDARD" Then
            dblValue = 20.0
        ElseIf pCalibrationInstrumentName = "CI LTS" Then
            dblValue = 20.0
        ElseIf pCalibrationInstrumentName = "CI STS" Then
            dblValue = 40.0
        ElseIf pCalibrationInstrumentName = "CI CELL" Then
            dblValue = 10.0
        ElseIf pCalibrationInstrumentName = "CI FREQUENCY STANDARD" Then
            dblValue = 20.0
        ElseIf pCalibrationInstrumentName = "CI FLOW STANDARD" Then
            dblValue = 20.0
        ElseIf pCalibrationInstrumentName = "CI WORKING STANDARD" Then
            dblValue = 10.0
        ElseIf pCalibrationInstrumentName = "HMFM" Then
            dblValue = 2.0
        ElseIf pCalibrationInstrumentName = "LIQUID FLOW" Then
            dblValue = 5.0
        ElseIf pCalibrationInstrumentName = "PROVER" Then
            dblValue = 0.5
        ElseIf pCalibrationInstrumentName = "FLOW METER" Then
            dblValue = 10.0
        ElseIf pCalibrationInstrumentName = "CI LTS" Then
            dblValue = 20.0
        ElseIf pCalibrationInstrumentName = "CI STS" Then
            dblValue = 40.0
        ElseIf pCalibrationInstrumentName = "CI CELL" Then
            dblValue = 10.0
        ElseIf pCalibrationInstrumentName = "CI CT" Then
            dblValue = 10.0
        ElseIf pCalibrationInstrumentName = "CI VIBRATION STANDARD" Then
            dblValue = 20.0
        ElseIf pCalibrationInstrumentName = "CI ZMF" Then
            dblValue = 20.0
        ElseIf pCalibrationInstrumentName = "CI CAPACITANCE STD" Then
            dblValue = 20.0
        ElseIf pCalibrationInstrumentName = "HMC" Then
            dblValue = 20.0
        ElseIf pCalibrationInstrumentName = "SINGLE PHASE PROGRAM SOURCE" Then
            dblValue = 20.0
        ElseIf pCalibrationInstrumentName = "DC GAUSS STANDARD" And GlobalVariables.gJobType = "Spot Check" Then
            dblValue = 20.0
        ElseIf pCalibrationInstrumentName = "DC GAUSS STANDARD" And GlobalVariables.gJobType = "Full Calibration" Then
            dblValue = 10.0
        ElseIf pCalibrationInstrumentName = "ROTATING COIL SYSTEM" Then
            dblValue = 20.0
        ElseIf pCalibrationInstrumentName = "MICROWAVE ANNIHILATOR" And GlobalVariables.gJobType = "Full Calibration" Then
            dblValue = 60
        ElseIf pCalibrationInstrumentName = "CI CELL/ACCELLEROMETER" Then
            dblValue = 25
        ElseIf pCalibrationInstrumentName = "DOORDRIVE" Or pCalibrationInstrumentName = "PI TAPE" Then
            dblValue = 4
        ElseIf pCalibrationInstrumentName = "PROGRAMMEABLE ATTUNATOR" Or pCalibrationInstrumentName = "COUNTER" Then
            dblValue = 20
        ElseIf pCalibrationInstrumentName = "CCT STANDARD" Then
            ' The two tiers leave a gap: 3 gives 4 and 12 gives 20, but any pValue from 5 to 9
            ' matches neither test and returns 0.0.
            If Val(pValue) < 5 Then
                dblValue = 4
            ElseIf Val(pValue) >= 10 Then
                dblValue = 20
            End If
        ElseIf pCalibrationInstrumentName = "CI FREQUENCY STANDARD" Then
            dblValue = 20.0
        ElseIf pCalibrationInstrumentName = "CI SPL SOURCE" Or pCalibrationInstrumentName = "CI FREQ STANDARDRULEROHM" Then
            ' Every integer is covered: 0 or 1 gives 2, and 2 or more gives 4. Negative values
            ' fall in the first tier.
            If Val(pValue) < 2 Then
                dblValue = 2
            ElseIf Val(pValue) > 1 Then
                dblValue = 4
            End If
        ElseIf pCalibrationInstrumentName = "THERMAL IMAGER" Or pCalibrationInstrumentName = "MEASURING TAPE" Then
            ' The split is at 10, so 9 gives 10 and 10 gives 20.
            If Val(pValue) < 10 Then
                dblValue = 10
            ElseIf Val(pValue) >= 10 Then
                dblValue = 20
            End If
        ElseIf pCalibrationInstrumentName = "CT BOX" Then
            ' The split is at 2: 1 gives 5, and 2 gives 4.
            If Val(pValue) < 2 Then
                dblValue = 5
            ElseIf Val(pValue) > 1 Then
                dblValue = 4
            End If
        ElseIf pCalibrationInstrumentName = "POWER SOURCE" Then
            ' Same split at 10 as the thermal imager tier, but with different results: 9 gives 4
            ' and 10 gives 20.
            If Val(pValue) < 10 Then
                dblValue = 4
            ElseIf Val(pValue) >= 10 Then
                dblValue = 20
            End If
        End If

        ' Returns 0.0 when no branch set a value, which includes unlisted names and the job-type
        ' and range gaps noted above.
        Return dblValue
    End Function

End Class
End Namespace
