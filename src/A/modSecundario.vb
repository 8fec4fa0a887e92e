' Converts loosely typed values that may be Nothing or DBNull into strings and numbers, using an
' empty string or zero as the fallback. It also converts between slash-separated day/month/year
' text and year-month-day numbers, and appends timestamped lines to a log file. Each function
' stands alone with no shared state. DateTextToLong and LongToDateText reverse each other for the
' eight-digit "dd/mm/yyyy" form.
Imports System.IO

Namespace A
Module modSecundario
    Public Function NullToString(
                      ByVal value As Object) _
                      As String
        Dim result As String

        result = String.Empty

        If value Is Nothing Then
            result = ""
        ElseIf (IsDBNull(value)) Then
            result = ""
        Else
            ' The converted text is trimmed, so a value of only spaces also yields an empty
            ' string.
            result = Convert.ToString(value).Trim
        End If

        Return result

    End Function

    Public Function NullToInteger(
      ByVal value As Object) _
      As Integer
        Dim result As Integer

        result = 0

        If value Is Nothing Then
            result = 0
        ElseIf (IsDBNull(value)) Then
            result = 0
        Else
            ' Failed conversions, such as non-numeric text or values outside the Int32 range, are
            ' swallowed and leave the result at 0. A floating value is rounded half to even, so
            ' 2.5 gives 2.
            Try
                result = Convert.ToInt32(value)
            Catch ex As Exception
            End Try
        End If

        Return result

    End Function

    Public Function NullToDouble(
        ByVal value As Object) _
        As Double

        Dim result As Double

        If value Is Nothing Then
            result = 0
        ElseIf (IsDBNull(value)) Then
            result = 0
        Else
            ' The TryParse result flag is ignored: on failure TryParse sets result to 0, so bad
            ' text yields 0. Parsing follows the current culture's number format.
            Double.TryParse(value.ToString, result)
        End If

        Return result

    End Function

    Public Function NullToDecimal(
        ByVal value As Object) _
        As Decimal

        Dim result As Decimal

        If value Is Nothing Then
            result = 0
        ElseIf (IsDBNull(value)) Then
            result = 0
        Else
            ' As with NullToDouble, unparsable text leaves 0 and the current culture decides the
            ' decimal separator.
            Decimal.TryParse(value.ToString, result)
        End If

        Return result

    End Function

    Public Function NullToLong(
        ByVal value As Object) _
        As Long

        Dim result As Long

        If value Is Nothing Then
            result = 0
        ElseIf (IsDBNull(value)) Then
            result = 0
        Else
            Long.TryParse(value.ToString.Trim(), result)
        End If

        Return result
    End Function

    Public Function DateTextToLong(
                                    ByVal dateText As String) As Long

        Dim result As Long = 0

        If Not String.IsNullOrEmpty(dateText) Then
            If dateText.Trim.Length() > 0 Then
                ' Chr(47) is the slash. Only an exact eight-character "ddmmyyyy" result is
                ' accepted, so "d/m/yyyy" or a two-digit year returns 0.
                Dim digits = dateText.Replace(Chr(47), "")

                If digits.Trim.Length = 8 Then
                    ' Characters 0-1 (day), 2-3 (month) and 4-7 (year) are rearranged to yyyymmdd,
                    ' so "dd/mm/yyyy" becomes the number yyyymmdd. Non-digit characters make
                    ' TryParse fail and return 0.
                    Long.TryParse(digits.Substring(4, 4) & digits.Substring(2, 2) & digits.Substring(0, 2), result)
                End If

            End If

        End If

        Return result

    End Function

    Public Function LongToDateText(
                                ByVal dateNumber As Long) As String
        Dim result As String

        result = ""

        Dim digits As String

        ' The number must read as yyyymmdd. Fewer than eight characters, including 0, return an
        ' empty string, and characters past the eighth are ignored.
        digits = dateNumber.ToString

        If Not String.IsNullOrEmpty(digits) Then
            If digits.Trim.Length >= 8 Then
                Dim dayPart As String
                Dim monthPart As String
                Dim yearPart As String

                dayPart = digits.Substring(6, 2)
                monthPart = digits.Substring(4, 2)
                yearPart = digits.Substring(0, 4)

                result = _
                    dayPart & Chr(47) & _
                    monthPart & Chr(47) & _
                    yearPart
            End If
        End If

        Return result

    End Function

    Public Function NumberToDate(
                                 ByVal dateNumber As Double) _
                                 As DateTime

        Dim result As DateTime

        ' The current date and time is returned when the number has fewer than eight characters.
        result = DateTime.Now

        Dim digits As String

        digits = dateNumber.ToString

        If Not String.IsNullOrEmpty(digits) Then
            If digits.Trim.Length >= 8 Then
                Dim dayPart As String
                Dim monthPart As String
                Dim yearPart As String

                dayPart = digits.Substring(6, 2)
                monthPart = digits.Substring(4, 2)
                yearPart = digits.Substring(0, 4)

                ' The month and day are not range-checked first. Parts that form no real calendar
                ' date make New Date throw, and nothing here catches it.
                result = New Date(Convert.ToInt32(yearPart), Convert.ToInt32(monthPart), Convert.ToInt32(dayPart))
            End If
        End If

        Return result

    End Function


    Public Function NullToShort(
        ByVal value As Object) As Short

        Dim result As Short

        result = 0

        If value Is Nothing Then
            result = 0
        ElseIf (IsDBNull(value)) Then
            result = 0
        Else
            Try
                ' Values outside the Int16 range, or text that won't convert, are caught and leave
                ' 0.
                result = Convert.ToInt16(value)
            Catch ex As Exception
            End Try
        End If

        Return result

    End Function

    Public Function DateTextToInteger(ByVal dateText As String) As Integer

        Dim result As Integer = 0

        If Not String.IsNullOrEmpty(dateText) Then
            If dateText.Trim.Length() > 0 Then
                Try
                    ' Unlike DateTextToLong, any format the current culture can parse is accepted.
                    ' Any parse failure yields 0.
                    Dim parsedDate As DateTime = DateTime.Parse(dateText)

                    Dim yearPart As String
                    Dim monthPart As String
                    Dim dayPart As String

                    yearPart = parsedDate.Year.ToString("0000")
                    monthPart = parsedDate.Month.ToString("00")
                    dayPart = parsedDate.Day.ToString("00")

                    ' The zero-padded parts form yyyymmdd, which fits in an Int32.
                    result = Convert.ToInt32(yearPart & monthPart & dayPart)
                Catch
                    result = 0
                End Try
            End If
        End If

        Return result
    End Function

    Public Sub WriteLog(ByVal message As String,
         Optional ByVal fileName As String = "\Log.txt")
        Try
            ' The file name is appended directly to the startup folder, so it must begin with a
            ' path separator, as the default does. True opens the file for appending.
            Dim writer As New StreamWriter(Application.StartupPath & fileName, True)
            writer.Write(DateTime.Now.ToString + " .- " + message + Environment.NewLine)
            writer.Close()
            writer.Dispose()
        Catch ex As Exception
        End Try
    End Sub

End Module
End Namespace
