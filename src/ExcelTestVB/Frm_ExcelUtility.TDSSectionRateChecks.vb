' Maps a section code string to a numeric rate, checks a supplied rate against per-section
' minimums, and blanks or flags cells in the form's _worksheet. The rate lookups and both
' validators trim and uppercase the section, then walk an If/ElseIf chain where the first matching
' code decides the result. Any code not listed gets the default: 0 for rates, True for validity.
' The two cell routines read a cell's DisplayText and either blank the cell or paint it red, and
' fillexcelColor picks its amount column from the shared _file_version field.
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any code outside the six listed returns 0, so a caller cannot tell an unknown section from a
    ''' zero rate; for example " 194c " becomes "194C" and yields 20.0.
    ''' </summary>
    Private Function getrateofTDS26Q(ByVal _section As String, ByVal financialyear As Integer) As Double
        Dim retval As Double = 0
        _section = _section.Trim().ToUpper()
        If _section = "194A" Then
            retval = 40.0
        ElseIf _section = "194C" Then
            retval = 20.0

        ElseIf _section = "194I(A)" Then
            retval = 20.0

        ElseIf _section = "194I(B)" Then
            retval = 20.0

        ElseIf _section = "194IA" Then
            retval = 10.0
        ElseIf _section = "194IB" Then
            retval = 10.0
        End If
        getrateofTDS26Q = retval
        Exit Function
    End Function
    ''' <summary>
    ''' Works like getrateofTDS26Q but covers more codes and uses different values: "194C" gives 4
    ''' here but 20.0 there, and "194q" gives 0.2. Unlisted codes give 0.
    ''' </summary>
    Private Function getRateOfTDS(ByVal _section As String) As Double

        Dim retval As Double = 0

        _section = _section.Trim().ToUpper()

        If _section = "192" Then
            retval = 2
        ElseIf _section = "193" Then
            retval = 5
        ElseIf _section = "194BB" Then
            retval = 5
        ElseIf _section = "194" Then
            retval = 5
        ElseIf _section = "194LA" Then
            retval = 2
        ElseIf _section = "194G" Then
            retval = 4
        ElseIf _section = "194C" Then
            retval = 4
        ElseIf _section = "194H" Then
            retval = 4
        ElseIf _section = "194I(A)" Then
            retval = 10
        ElseIf _section = "194I(B)" Then
            retval = 2
        ElseIf _section = "194B" Then
            retval = 2
        ElseIf _section = "194BA" Then
            retval = 2
        ElseIf _section = "194IA" Then
            retval = 1
        ElseIf _section = "194J" Then
            retval = 10
        ElseIf _section = "194IB" Then
            retval = 10
        ElseIf _section = "194Q" Then
            retval = 0.2

        End If

        getRateOfTDS = retval

    End Function
    ''' <summary>
    ''' Starts from True and fails only when the section matches and the rate is below that
    ''' section's floor, so unlisted sections always pass. Val reads the leading number of the text,
    ''' so "3.5%" gives 3.5 and text with no leading digits gives 0; for "194I(A)" a rate of "3.5"
    ''' fails because 3.5 &lt; 3.75.
    ''' </summary>
    Private Function validRateOfTDS5(ByVal _section As String, ByVal _rate As String) As Boolean

        Dim retval As Boolean = True

        _section = _section.Trim().ToUpper()

        ' Section 192 is the only case tested for equality rather than against a floor: any rate
        ' other than exactly 2 fails.
        If _section = "192" And Val(_rate) <> "2" Then
            retval = False
        ElseIf _section = "193" And Val(_rate) < 1.875 Then
            retval = False
        ElseIf _section = "194BB" And Val(_rate) < 1.875 Then
            retval = False
        ElseIf _section = "194" And Val(_rate) < 1.875 Then
            retval = False
        ElseIf _section = "194LA" And Val(_rate) < 0.75 Then
            retval = False
        ElseIf _section = "194G" And Val(_rate) < 1.5 Then
            retval = False
        ElseIf _section = "194C" And Val(_rate) < 1.5 Then
            retval = False
        ElseIf _section = "194H" And Val(_rate) < 1.5 Then
            retval = False
        ElseIf _section = "194I(A)" And Val(_rate) < 3.75 Then
            retval = False
        ElseIf _section = "194I(B)" And Val(_rate) < 0.75 Then
            retval = False
        ElseIf _section = "194B" And Val(_rate) < 0.75 Then
            retval = False
        ElseIf _section = "194BA" And Val(_rate) < 0.75 Then
            retval = False
        ElseIf _section = "194IA" And Val(_rate) < 0.5 Then
            retval = False
        ElseIf _section = "194J" And Val(_rate) < 5 Then
            retval = False
        ElseIf _section = "194IB" And Val(_rate) < 5 Then
            retval = False
        ElseIf _section = "194Q" And Val(_rate) < 0.075 Then
            retval = False

        End If

        validRateOfTDS5 = retval

    End Function

    ''' <summary>
    ''' Same structure as validRateOfTDS5 but with its own floors: 193, 194BB and 194 need 2.5
    ''' instead of 1.875, and 194Q needs 0.1 instead of 0.075, while 194IA, 194J and 194IB keep the
    ''' same floors in both.
    ''' </summary>
    Private Function validRateOfTDS4(ByVal _section As String, ByVal _rate As String) As Boolean

        Dim retval As Boolean = True

        _section = _section.Trim().ToUpper()

        ' Here section 192 passes only with a rate of exactly 1.
        If _section = "192" And Val(_rate) <> "1" Then
            retval = False
        ElseIf _section = "193" And Val(_rate) < 2.5 Then
            retval = False
        ElseIf _section = "194BB" And Val(_rate) < 2.5 Then
            retval = False
        ElseIf _section = "194" And Val(_rate) < 2.5 Then
            retval = False
        ElseIf _section = "194LA" And Val(_rate) < 1 Then
            retval = False
        ElseIf _section = "194G" And Val(_rate) < 2 Then
            retval = False
        ElseIf _section = "194C" And Val(_rate) < 2 Then
            retval = False
        ElseIf _section = "194H" And Val(_rate) < 2 Then
            retval = False
        ElseIf _section = "194I(A)" And Val(_rate) < 5 Then
            retval = False
        ElseIf _section = "194I(B)" And Val(_rate) < 1 Then
            retval = False
        ElseIf _section = "194B" And Val(_rate) < 1 Then
            retval = False
        ElseIf _section = "194BA" And Val(_rate) < 1 Then
            retval = False
        ElseIf _section = "194IA" And Val(_rate) < 0.5 Then
            retval = False
        ElseIf _section = "194J" And Val(_rate) < 5 Then
            retval = False
        ElseIf _section = "194IB" And Val(_rate) < 5 Then
            retval = False
        ElseIf _section = "194Q" And Val(_rate) < 0.1 Then
            retval = False

        End If

        validRateOfTDS4 = retval

    End Function
    ''' <summary>
    ''' Despite its name, this clears the cell's value rather than colouring it. When the row's
    ''' amount cell holds zero or less, the cell at (row, col) is blanked, unless it shows "Amount
    ''' Paid (Rs.)" or is already empty. CInt rounds the Double coordinates, and halves go to the
    ''' even integer.
    ''' </summary>
    Private Sub fillexcelColor(ByVal row As Double, ByVal col As Double)
        Dim _r, _c As Double
        _r = row
        _c = col
        ' For "Version 4" files the amount is in column 14, and for any other _file_version it is
        ' in column 13.
        If _file_version = "Version 4" Then

            If GetDouble(_worksheet.Cells(CInt(_r), 14).DisplayText) <= 0 Then
                If GetString(_worksheet.Cells(CInt(_r), CInt(_c)).DisplayText) <> "Amount Paid (Rs.)" Then
                    If GetString(_worksheet.Cells(CInt(_r), CInt(_c)).DisplayText) <> "" Then
                        _worksheet.Cells(CInt(_r), CInt(_c)).SetValue("")

                    End If
                End If

            End If
        Else
            If GetDouble(_worksheet.Cells(CInt(_r), 13).DisplayText) <= 0 Then
                If GetString(_worksheet.Cells(CInt(_r), CInt(_c)).DisplayText) <> "Amount Paid (Rs.)" Then
                    If GetString(_worksheet.Cells(CInt(_r), CInt(_c)).DisplayText) <> "" Then
                        _worksheet.Cells(CInt(_r), CInt(_c)).SetValue("")

                    End If
                End If

            End If
        End If

    End Sub
    Dim panText As String
    Dim intCount As Integer
    ''' <summary>
    ''' The cell is marked red when its text is not empty and is not ten characters long, as a PAN
    ''' is. Nothing here removes the red fill from a cell that is later shortened.
    ''' </summary>
    Private Sub checkPANValidation(ByVal row As Double, ByVal col As Double)
        Dim _r, _c5 As Double

        _r = row
        _c5 = col
        ' This overwrites the shared field panText on every call.
        panText = UCase(GetString(_worksheet.Cells(CInt(_r), CInt(_c5)).DisplayText))

        ' UCase does not change the length, so only the length decides the result: "abcde1234f"
        ' has ten characters and passes, while "ABC12" is marked red.
        If panText <> "" AndAlso Len(panText) <> 10 Then
            _worksheet.Cells(CInt(_r), CInt(_c5)).FillColor = Color.Red
        End If
    End Sub

End Class
End Namespace
