' Builds a block of tab-separated text records from the rows of the grd_finsheet grid and returns
' it as one string. Rows whose column 8 value is zero, negative or blank take one path: each gets
' a marker line through write_to_file, a new slot in the shared zp array, and a record assembled
' from that slot. Rows with a positive column 8 value whose column 18 equals lrCntr take another
' path, which fills the form-level Z* fields and appends their joined text. Both paths advance the
' same running invoice and serial counters, and several field groups depend on FinYear thresholds
' of 2012/2013 and 2016. Form-level state is updated on the way: ZippedInvIndex, flgdch, HDBill,
' DeducteeCount and LastSrNo.
Namespace ExcelTestVB
    Partial Public Class Frm_ExcelUtility
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Returns the records appended for all qualifying rows up to the first blank row, one per
        ''' line with Environment.NewLine after each. lrBalTot seeds the serial number, Zipinvno
        ''' seeds the invoice number, and lrCntr picks which positive-rate rows are emitted.
        ''' printhdr is ByRef and is set True here for the caller to read. If any row throws, the
        ''' Catch shows a message box and the function returns Nothing, not the text gathered so
        ''' far.
        ''' </summary>
        Private Function GenerateZipInsert(lrBalTot As Double, lrCntr As Double, Optional ByVal PBLNO As String = "", Optional ByVal lrLRNo As String = "", Optional ByVal Zipinvno As Double = 0, Optional ByRef printhdr As Boolean = False, Optional ByVal blnchk As Boolean = False) As String
            ' Starts False on each call and becomes True once the first zero-rate row is emitted;
            ' after that, blnchk no longer blocks that branch for the rest of the rows.
            Dim zeroRateStarted As Boolean
            Try
                Dim lrNoValue As Integer = CInt(Val(Replace(lrLRNo, "", "")))
                Dim ordr As Integer = 0
                Dim rowLine As String
                Dim crDrType As String = ""
                Dim partyName As String
                Dim insertLines As New System.Text.StringBuilder
                Dim slNo As Double = 1
                ' The serial number starts at lrBalTot, not 1, and rises by one per emitted record
                ' in either branch. For example, lrBalTot = 5 gives the first record "5", the next
                ' "6", and so on.
                slNo = lrBalTot
                Dim fs As New Scripting.FileSystemObject
                ' Bottom row index of the grid's data range; the loop runs up to and including
                ' this row unless a blank row ends it sooner.
                Dim lastRow As Integer = grd_finsheet.GetDataRange.BottomRowIndex
                ' Statement counter for the marker lines in the zero-rate branch; it starts at the
                ' incoming invoice number and, unlike Zipinvno, is not advanced by the
                ' positive-rate branch.
                ordr = CInt(Zipinvno)
                Dim lrRemark As String

                ' Starts at row 2, so rows 0 and 1 are never read. If lastRow is below 2, the body
                ' never runs and an empty string is returned.
                For lr As Integer = 2 To lastRow
                    Dim dtVal As Date
                    ' Blank column 8 text gives Val 0, so it takes this branch. zeroRateStarted is only set
                    ' inside this branch, so passing blnchk = True keeps this branch from running
                    ' at all.
                    If Val(grd_finsheet.Cells(lr, 8).DisplayText & "") <= 0 AndAlso (blnchk = False Or zeroRateStarted = True) Then
                        ' A row with both column 0 and column 4 blank ends the whole scan, not
                        ' just this row, so later rows are never read.
                        If grd_finsheet.Cells(lr, 0).DisplayText.Trim = "" And grd_finsheet.Cells(lr, 4).DisplayText.Trim = "" Then Exit For
                        ' flgdch is a form-level flag; it is set True whenever at least one
                        ' zero-rate row is emitted and is never cleared here.
                        flgdch = True
                        zeroRateStarted = True
                        ' The marker line goes out before the record is built, so if a later step
                        ' in this row throws, the marker is still written while the record is not.
                        write_to_file(("******" & "St. No. " & CStr(ordr)))
                        ordr = ordr + 1
                        ' Grows zp so the slot at ZippedInvIndex exists, keeping earlier slots.
                        ' ZippedInvIndex is bumped after each record, so the array grows by one
                        ' element per emitted zero-rate row.
                        ReDim Preserve zp(CInt(ZippedInvIndex))
                        ' Each field stores its text with TabSep() already appended, so the record
                        ' at the end is a straight concatenation of the fields in a fixed order.
                        zp(CInt(ZippedInvIndex)).ZNarr = CStr(Zipinvno) & TabSep()
                        zp(CInt(ZippedInvIndex)).ZParty = "GREENFIELD CARRIERS" & TabSep()
                        zp(CInt(ZippedInvIndex)).ZCRDR = PBLNO & TabSep()
                        ' lrLRNo is stored as is, without TabSep(), so the serial number text that
                        ' follows is joined onto it directly.
                        zp(CInt(ZippedInvIndex)).ZAmnt = lrLRNo
                        ' Uses the running serial, for example 5, then 6 for the next emitted row
                        ' of either branch.
                        zp(CInt(ZippedInvIndex)).ZStDate = CStr(slNo) & TabSep()
                        zp(CInt(ZippedInvIndex)).ZRecMode = "" & TabSep()
                        zp(CInt(ZippedInvIndex)).ZBlank1 = "" & TabSep()
                        zp(CInt(ZippedInvIndex)).ZChlNo = Trim(grd_finsheet.Cells(lr, 1).DisplayText) & TabSep()
                        zp(CInt(ZippedInvIndex)).ZBlank2 = "" & TabSep()
                        zp(CInt(ZippedInvIndex)).ZChlDt = Trim(grd_finsheet.Cells(lr, 2).DisplayText) & TabSep()
                        zp(CInt(ZippedInvIndex)).ZBlank3 = "" & TabSep()
                        zp(CInt(ZippedInvIndex)).ZSeqNo = FixLength(Trim(grd_finsheet.Cells(lr, 3).DisplayText), 10) & TabSep()
                        Split(fn4excln(fn4excln(fn4excln(Trim(grd_finsheet.Cells(lr, 4).DisplayText), "INOV", ""), " ", ""), "", ""), vbTab, -1, CompareMethod.Text)
                        crDrType = ""
                        ' The column 2 text, after CleanText, is kept in crDrType for the Freight
                        ' or Lorry Bill test further down.
                        crDrType = CleanText(grd_finsheet.Cells(lr, 2).DisplayText)
                        partyName = ""
                        partyName = GetPartyName(Trim(grd_finsheet.Cells(lr, 4).DisplayText))
                        ' The party name from GetPartyName goes through the same three nested
                        ' fn4excln calls that are applied to column 4.
                        zp(CInt(ZippedInvIndex)).ZLSNo = fn4excln(fn4excln(fn4excln(Trim(partyName), "INOV", ""), " ", ""), "", "") & TabSep()
                        ' FormatNumber with 2 decimals, a leading zero, no parentheses and no
                        ' digit grouping: "1234.5" becomes "1234.50" and ".5" becomes "0.50". A
                        ' blank or non-numeric cell throws here, which sends control to the Catch
                        ' and drops every remaining row.
                        zp(CInt(ZippedInvIndex)).ZAddcrg = FormatNumber(Trim(grd_finsheet.Cells(lr, 10).DisplayText), 2, True, False, False) & TabSep()
                        zp(CInt(ZippedInvIndex)).ZTotal = FormatNumber(Trim(grd_finsheet.Cells(lr, 11).DisplayText), 2, True, False, False) & TabSep()
                        zp(CInt(ZippedInvIndex)).ZHamali = FormatNumber(Trim(grd_finsheet.Cells(lr, 12).DisplayText), 2, True, False, False) & TabSep()
                        zp(CInt(ZippedInvIndex)).ZErrExp = FormatNumber(Trim(grd_finsheet.Cells(lr, 13).DisplayText), 2, True, False, False) & TabSep()
                        zp(CInt(ZippedInvIndex)).ZStax = "" & TabSep()
                        zp(CInt(ZippedInvIndex)).Zothr = FormatNumber(Trim(grd_finsheet.Cells(lr, 15).DisplayText), 2, True, False, False) & TabSep()
                        zp(CInt(ZippedInvIndex)).ZOthVal = "" & TabSep()
                        zp(CInt(ZippedInvIndex)).Zletcharge = "" & TabSep()
                        zp(CInt(ZippedInvIndex)).ZPkg = FormatNumber(Trim(grd_finsheet.Cells(lr, 5).DisplayText), 2, True, False, False) & TabSep()
                        ' CDate on column 6 throws on a blank or unparseable cell, so every
                        ' emitted zero-rate row needs a date in column 6.
                        dtVal = CDate(grd_finsheet.Cells(lr, 6).DisplayText)
                        Dim chlDate As String = dtVal.ToString("")
                        zp(CInt(ZippedInvIndex)).ZDTyp = fn4excln(fn4excln(fn4excln(chlDate, "DATE", ""), "", ""), "", "") & TabSep()
                        ' Column 14 is optional in this branch; when it is empty the bill date
                        ' field is just a separator. The positive-rate branch has no such check.
                        If grd_finsheet.Cells(lr, 14).DisplayText.ToString <> "" Then
                            dtVal = CDate(grd_finsheet.Cells(lr, 14).DisplayText)
                            Dim billDate As String = dtVal.ToString("")
                            zp(CInt(ZippedInvIndex)).ZBillDate = fn4excln(fn4excln(fn4excln(billDate, "DATE", ""), "", ""), "", "") & TabSep()
                        Else
                            zp(CInt(ZippedInvIndex)).ZBillDate = "" & TabSep()
                        End If
                        zp(CInt(ZippedInvIndex)).ZCrdt = "" & TabSep()
                        ' The rate column keeps 4 decimals: "12.5" becomes "12.5000".
                        zp(CInt(ZippedInvIndex)).Zcsrn = FormatNumber(Trim(grd_finsheet.Cells(lr, 8).DisplayText), 4, True, False, False) & TabSep()
                        zp(CInt(ZippedInvIndex)).ZADTyp = "" & TabSep()
                        ' For years after 2012 the column 7 value is dropped and only a separator
                        ' is kept, so the field position in the record stays the same.
                        If CDbl(FinYear) > 2012 Then
                            zp(CInt(ZippedInvIndex)).ZDteChk = "" & TabSep()
                        Else
                            zp(CInt(ZippedInvIndex)).ZDteChk = Trim(grd_finsheet.Cells(lr, 7).DisplayText) & TabSep()
                        End If
                        zp(CInt(ZippedInvIndex)).ZBillName = "" & TabSep()
                        zp(CInt(ZippedInvIndex)).ZBilDesc = Trim(grd_finsheet.Cells(lr, 19).DisplayText) & TabSep()
                        zp(CInt(ZippedInvIndex)).ZConsgn = "" & TabSep()
                        zp(CInt(ZippedInvIndex)).ZCSrNa = "" & TabSep()
                        HDBill = ""
                        ' Column 0 text is stored here without a separator. For whole-number
                        ' years, both year paths below overwrite ZADt before the record is built.
                        zp(CInt(ZippedInvIndex)).ZADt = Trim(grd_finsheet.Cells(lr, 0).DisplayText) & ""
                        If CDbl(FinYear) > 2012 Then
                            ' From 2013 on, the row type in column 0 and columns 20 to 24 are
                            ' carried into the record; column 0 goes through GetRowTypeCode,
                            ' column 22 through GetSectionCode and column 24 through
                            ' GetReasonCode.
                            zp(CInt(ZippedInvIndex)).HDBill = Trim(GetRowTypeCode(grd_finsheet.Cells(lr, 0).DisplayText)) & TabSep()
                            zp(CInt(ZippedInvIndex)).ZBrkgnname = Trim(grd_finsheet.Cells(lr, 20).DisplayText) & TabSep()
                            zp(CInt(ZippedInvIndex)).ZBrokno = Trim(grd_finsheet.Cells(lr, 21).DisplayText) & TabSep()
                            zp(CInt(ZippedInvIndex)).Ztype = GetSectionCode(Trim(grd_finsheet.Cells(lr, 22).DisplayText)) & TabSep()
                            zp(CInt(ZippedInvIndex)).ZDeclVal = Trim(grd_finsheet.Cells(lr, 23).DisplayText) & TabSep()
                            zp(CInt(ZippedInvIndex)).ZLorryHire = GetReasonCode(Trim(grd_finsheet.Cells(lr, 24).DisplayText)) & TabSep()
                            ' From 2013 columns 25 to 31 are cleaned, upper-cased and joined with
                            ' tabs. Trim strips spaces only, so an empty column still leaves its
                            ' tab. The joined text always holds six tabs and the seven values keep
                            ' their positions.
                            If CDbl(FinYear) >= 2013 Then
                                lrRemark = ""
                                lrRemark = Trim(UCase(CleanText(grd_finsheet.Cells(lr, 25).DisplayText))) & ""
                                lrRemark = Trim(lrRemark)
                                lrRemark = lrRemark & vbTab & Trim(UCase(CleanText(grd_finsheet.Cells(lr, 26).DisplayText)))
                                lrRemark = Trim(lrRemark)
                                lrRemark = lrRemark & vbTab & Trim(UCase(CleanText(grd_finsheet.Cells(lr, 27).DisplayText)))
                                lrRemark = Trim(lrRemark)
                                lrRemark = lrRemark & vbTab & Trim(UCase(CleanText(grd_finsheet.Cells(lr, 28).DisplayText)))
                                lrRemark = Trim(lrRemark)
                                lrRemark = lrRemark & vbTab & Trim(UCase(CleanText(grd_finsheet.Cells(lr, 29).DisplayText)))
                                lrRemark = Trim(lrRemark)
                                lrRemark = lrRemark & vbTab & Trim(UCase(CleanText(grd_finsheet.Cells(lr, 30).DisplayText)))
                                lrRemark = Trim(lrRemark)
                                lrRemark = lrRemark & vbTab & Trim(UCase(CleanText(grd_finsheet.Cells(lr, 31).DisplayText)))
                                lrRemark = Trim(lrRemark)

                                ' The remark fields from columns 34 to 36 and the joined columns
                                ' 25 to 31 are used only when all three hold: FinYear 2016 or
                                ' later, a column 8 value below 20, and column 2 exactly one of
                                ' the three listed spellings. For example, a rate of 0 with
                                ' "Freight" passes, while "freight" in lower case does not.
                                If CDbl(FinYear) >= 2016 And Val(grd_finsheet.Cells(lr, 8).DisplayText) < 20 And (Trim(crDrType) = "Freight" Or Trim(crDrType) = "LORRY BILL" Or Trim(crDrType) = "Lorry Bill") Then
                                    zp(CInt(ZippedInvIndex)).ZLorRmks = Trim(UCase(CleanText(grd_finsheet.Cells(lr, 34).DisplayText))) & TabSep()
                                    zp(CInt(ZippedInvIndex)).Zremrk = Trim(UCase(CleanText(grd_finsheet.Cells(lr, 35).DisplayText))) & TabSep()
                                    ' lrRemark already holds six internal tabs, so this one field
                                    ' adds seven values plus the trailing separator to the record.
                                    zp(CInt(ZippedInvIndex)).ZLRREM = lrRemark & TabSep()
                                    zp(CInt(ZippedInvIndex)).zletter = Trim(UCase(CleanText(grd_finsheet.Cells(lr, 36).DisplayText))) & TabSep()
                                    zp(CInt(ZippedInvIndex)).ZPMt = "" & TabSep()
                                    zp(CInt(ZippedInvIndex)).ZADt = "" & TabSep()
                                    zp(CInt(ZippedInvIndex)).ZPD = "" & TabSep()
                                    zp(CInt(ZippedInvIndex)).ZLRRem1 = "" & TabSep()
                                    zp(CInt(ZippedInvIndex)).ZDtlsnderadd = "" & TabSep()
                                Else
                                    zp(CInt(ZippedInvIndex)).ZLorRmks = "" & TabSep()
                                    zp(CInt(ZippedInvIndex)).Zremrk = "" & TabSep()
                                    zp(CInt(ZippedInvIndex)).ZLRREM = "" & TabSep()
                                    zp(CInt(ZippedInvIndex)).zletter = "" & TabSep()
                                    ' Outside the remarks case, an LDCASH row takes its amount
                                    ' from column 37, and an ADVANCE row takes two amounts, from
                                    ' columns 38 and 39. Every other row type leaves those three
                                    ' fields as bare separators.
                                    If grd_finsheet.Cells(lr, 0).DisplayText.Trim = "LDCASH" Then
                                        If grd_finsheet.Cells(lr, 37).DisplayText <> "" Then
                                            zp(CInt(ZippedInvIndex)).ZPMt = FormatNumber(Trim(grd_finsheet.Cells(lr, 37).DisplayText), 2, True, False, False) & TabSep()
                                        Else
                                            zp(CInt(ZippedInvIndex)).ZPMt = "" & TabSep()
                                        End If
                                    Else
                                        zp(CInt(ZippedInvIndex)).ZPMt = "" & TabSep()
                                    End If
                                    ' The same ADVANCE test is made twice, once for column 38 and
                                    ' once for column 39, so both amounts come from the same row.
                                    If grd_finsheet.Cells(lr, 0).DisplayText.Trim = "ADVANCE" Then
                                        If grd_finsheet.Cells(lr, 38).DisplayText <> "" Then
                                            zp(CInt(ZippedInvIndex)).ZADt = FormatNumber(Trim(grd_finsheet.Cells(lr, 38).DisplayText), 2, True, False, False) & TabSep()
                                        Else
                                            zp(CInt(ZippedInvIndex)).ZADt = "" & TabSep()
                                        End If
                                    Else
                                        zp(CInt(ZippedInvIndex)).ZADt = "" & TabSep()
                                    End If
                                    If grd_finsheet.Cells(lr, 0).DisplayText.Trim = "ADVANCE" Then
                                        If grd_finsheet.Cells(lr, 39).DisplayText <> "" Then
                                            zp(CInt(ZippedInvIndex)).ZPD = FormatNumber(Trim(grd_finsheet.Cells(lr, 39).DisplayText), 2, True, False, False) & TabSep()
                                        Else
                                            zp(CInt(ZippedInvIndex)).ZPD = "" & TabSep()
                                        End If
                                    Else
                                        zp(CInt(ZippedInvIndex)).ZPD = "" & TabSep()
                                    End If
                                    zp(CInt(ZippedInvIndex)).ZLRRem1 = "" & TabSep()
                                    zp(CInt(ZippedInvIndex)).ZDtlsnderadd = "" & TabSep()
                                End If
                            End If
                        End If
                        ' Before 2013 none of the newer columns are read; every field from HDBill
                        ' to ZDtlsnderadd is still written, so old-year records have the same
                        ' field positions as new ones. Only the LDCASH and ADVANCE amounts are
                        ' filled.
                        If CDbl(FinYear) < 2013 Then
                            zp(CInt(ZippedInvIndex)).HDBill = "" & TabSep()
                            zp(CInt(ZippedInvIndex)).ZBrkgnname = "" & TabSep()
                            zp(CInt(ZippedInvIndex)).ZBrokno = "" & TabSep()
                            zp(CInt(ZippedInvIndex)).Ztype = "" & TabSep()
                            zp(CInt(ZippedInvIndex)).ZDeclVal = "" & TabSep()
                            zp(CInt(ZippedInvIndex)).ZLorryHire = "" & TabSep()
                            zp(CInt(ZippedInvIndex)).ZLorRmks = "" & TabSep()
                            zp(CInt(ZippedInvIndex)).Zremrk = "" & TabSep()
                            zp(CInt(ZippedInvIndex)).ZLRREM = "" & TabSep()
                            zp(CInt(ZippedInvIndex)).zletter = "" & TabSep()
                            If grd_finsheet.Cells(lr, 0).DisplayText.Trim = "LDCASH" Then
                                If grd_finsheet.Cells(lr, 37).DisplayText <> "" Then
                                    zp(CInt(ZippedInvIndex)).ZPMt = FormatNumber(Trim(grd_finsheet.Cells(lr, 37).DisplayText), 2, True, False, False) & TabSep()
                                Else
                                    zp(CInt(ZippedInvIndex)).ZPMt = "" & TabSep()
                                End If
                            Else
                                zp(CInt(ZippedInvIndex)).ZPMt = "" & TabSep()
                            End If
                            If grd_finsheet.Cells(lr, 0).DisplayText.Trim = "ADVANCE" Then
                                If grd_finsheet.Cells(lr, 38).DisplayText <> "" Then
                                    zp(CInt(ZippedInvIndex)).ZADt = FormatNumber(Trim(grd_finsheet.Cells(lr, 38).DisplayText), 2, True, False, False) & TabSep()
                                Else
                                    zp(CInt(ZippedInvIndex)).ZADt = "" & TabSep()
                                End If
                            Else
                                zp(CInt(ZippedInvIndex)).ZADt = "" & TabSep()
                            End If
                            If grd_finsheet.Cells(lr, 0).DisplayText.Trim = "ADVANCE" Then
                                If grd_finsheet.Cells(lr, 39).DisplayText <> "" Then
                                    zp(CInt(ZippedInvIndex)).ZPD = FormatNumber(Trim(grd_finsheet.Cells(lr, 39).DisplayText), 2, True, False, False) & TabSep()
                                Else
                                    zp(CInt(ZippedInvIndex)).ZPD = "" & TabSep()
                                End If
                            Else
                                zp(CInt(ZippedInvIndex)).ZPD = "" & TabSep()
                            End If
                            zp(CInt(ZippedInvIndex)).ZLRRem1 = "" & TabSep()
                            zp(CInt(ZippedInvIndex)).ZDtlsnderadd = "" & TabSep()
                        End If
                        ' The slot's fields are joined in fixed order into one line; changing this
                        ' order or leaving out a field shifts every later column for whoever reads
                        ' the output.
                        rowLine = zp(CInt(ZippedInvIndex)).ZNarr & zp(CInt(ZippedInvIndex)).ZParty & zp(CInt(ZippedInvIndex)).ZCRDR & zp(CInt(ZippedInvIndex)).ZAmnt &
                            zp(CInt(ZippedInvIndex)).ZStDate & zp(CInt(ZippedInvIndex)).ZRecMode & zp(CInt(ZippedInvIndex)).ZBlank1 & zp(CInt(ZippedInvIndex)).ZChlNo &
                            zp(CInt(ZippedInvIndex)).ZBlank2 & zp(CInt(ZippedInvIndex)).ZChlDt & zp(CInt(ZippedInvIndex)).ZBlank3 & zp(CInt(ZippedInvIndex)).ZSeqNo &
                            zp(CInt(ZippedInvIndex)).ZLSNo & zp(CInt(ZippedInvIndex)).ZAddcrg & zp(CInt(ZippedInvIndex)).ZTotal
                        rowLine = rowLine & zp(CInt(ZippedInvIndex)).ZHamali & zp(CInt(ZippedInvIndex)).ZErrExp & zp(CInt(ZippedInvIndex)).ZStax & zp(CInt(ZippedInvIndex)).Zothr &
                            zp(CInt(ZippedInvIndex)).ZOthVal & zp(CInt(ZippedInvIndex)).Zletcharge & zp(CInt(ZippedInvIndex)).ZPkg & zp(CInt(ZippedInvIndex)).ZDTyp &
                            zp(CInt(ZippedInvIndex)).ZBillDate & zp(CInt(ZippedInvIndex)).ZCrdt & zp(CInt(ZippedInvIndex)).Zcsrn & zp(CInt(ZippedInvIndex)).ZADTyp &
                            zp(CInt(ZippedInvIndex)).ZDteChk & zp(CInt(ZippedInvIndex)).ZBillName & zp(CInt(ZippedInvIndex)).ZBilDesc
                        rowLine = rowLine & zp(CInt(ZippedInvIndex)).ZConsgn & zp(CInt(ZippedInvIndex)).ZCSrNa & zp(CInt(ZippedInvIndex)).HDBill & zp(CInt(ZippedInvIndex)).ZBrkgnname &
                            zp(CInt(ZippedInvIndex)).ZBrokno & zp(CInt(ZippedInvIndex)).Ztype & zp(CInt(ZippedInvIndex)).ZDeclVal & zp(CInt(ZippedInvIndex)).ZLorryHire &
                            zp(CInt(ZippedInvIndex)).ZLorRmks & zp(CInt(ZippedInvIndex)).Zremrk & zp(CInt(ZippedInvIndex)).ZLRREM & zp(CInt(ZippedInvIndex)).zletter &
                            zp(CInt(ZippedInvIndex)).ZPMt & zp(CInt(ZippedInvIndex)).ZADt & zp(CInt(ZippedInvIndex)).ZPD & zp(CInt(ZippedInvIndex)).ZLRRem1 &
                            zp(CInt(ZippedInvIndex)).ZDtlsnderadd & Environment.NewLine
                        ' The line is also kept in zp at the current index, so zp holds the field
                        ' values of each zero-rate record emitted across calls.
                        insertLines.Append(rowLine)
                        ' Zipinvno is a ByVal copy, so this counter only carries forward within
                        ' this call; the caller's value is unchanged.
                        Zipinvno += 1
                        slNo += 1
                        ' Advancing the shared index here makes the next zero-rate row, in this
                        ' call or a later one, use a fresh zp slot.
                        ZippedInvIndex += 1
                    End If

                    ' Checked for every row before the blank-row exit: any row with a positive
                    ' rate and a zero or blank column 18 sets printhdr True. Nothing here sets it
                    ' back to False.
                    If Val(grd_finsheet.Cells(lr, 18).DisplayText & "") = 0 And Val(grd_finsheet.Cells(lr, 8).DisplayText & "") > 0 Then
                        printhdr = True
                    End If
                    ' Rows with a positive rate, and rows skipped by blnchk, reach the blank-row
                    ' stop only here, because the check inside the first branch applies only to
                    ' zero-rate rows.
                    If grd_finsheet.Cells(lr, 0).DisplayText.Trim = "" And grd_finsheet.Cells(lr, 4).DisplayText.Trim = "" Then Exit For

                    If Val(grd_finsheet.Cells(lr, 8).DisplayText & "") > 0 Then
                        ' A positive-rate row with a blank column 0 also ends the scan, even if
                        ' column 4 has text.
                        If Trim(grd_finsheet.Cells(lr, 0).DisplayText) = "" Then Exit For
                        ' Only rows whose column 18 equals lrCntr are emitted. For example, with
                        ' lrCntr = 3, a positive-rate row with 3 in column 18 is written, and rows
                        ' with 2 or 4 are passed over without ending the loop.
                        If Val(grd_finsheet.Cells(lr, 18).DisplayText & "") = lrCntr Then
                            ' This branch fills form-level fields, not a zp slot, so the values
                            ' stay in those fields after the call returns and are overwritten by
                            ' the next matching row.
                            ZNarr = CStr(Zipinvno) & TabSep()
                            ZParty = "GREENFIELD CARRIERS" & TabSep()
                            ZCRDR = PBLNO & TabSep()
                            ZAmnt = lrLRNo
                            ZStDate = CStr(slNo) & TabSep()
                            ZRecMode = "" & TabSep()
                            ZBlank1 = "" & TabSep()
                            ZChlNo = Trim(grd_finsheet.Cells(lr, 1).DisplayText) & TabSep()
                            ZBlank2 = "" & TabSep()
                            ZChlDt = Trim(grd_finsheet.Cells(lr, 2).DisplayText) & TabSep()
                            ZBlank3 = "" & TabSep()
                            ZSeqNo = FixLength(Trim(grd_finsheet.Cells(lr, 3).DisplayText), 10) & TabSep()
                            Dim nameParts() As String = Split(fn4excln(fn4excln(fn4excln(Trim(grd_finsheet.Cells(lr, 4).DisplayText), "INOV", ""), " ", ""), "", ""), vbTab, -1, CompareMethod.Text)
                            crDrType = ""
                            crDrType = CleanText(grd_finsheet.Cells(lr, 2).DisplayText)
                            partyName = ""
                            partyName = GetPartyName(Trim(grd_finsheet.Cells(lr, 4).DisplayText))
                            ZLSNo = fn4excln(fn4excln(fn4excln(Trim(partyName), "INOV", ""), " ", ""), "", "") & TabSep()
                            ZAddcrg = FormatNumber(Trim(grd_finsheet.Cells(lr, 10).DisplayText), 2, True, False, False) & TabSep()
                            ZTotal = FormatNumber(Trim(grd_finsheet.Cells(lr, 11).DisplayText), 2, True, False, False) & TabSep()
                            ZHamali = FormatNumber(Trim(grd_finsheet.Cells(lr, 12).DisplayText), 2, True, False, False) & TabSep()
                            ZErrExp = FormatNumber(Trim(grd_finsheet.Cells(lr, 13).DisplayText), 2, True, False, False) & TabSep()
                            ZStax = "" & TabSep()
                            Zothr = FormatNumber(Trim(grd_finsheet.Cells(lr, 15).DisplayText), 2, True, False, False) & TabSep()
                            ZOthVal = "" & TabSep()
                            Zletcharge = "" & TabSep()
                            ZPkg = FormatNumber(Trim(grd_finsheet.Cells(lr, 5).DisplayText), 2, True, False, False) & TabSep()
                            ' Both date cells are converted without an empty check, so a blank
                            ' column 6 or 14 throws and ends the call through the Catch.
                            dtVal = CDate(grd_finsheet.Cells(lr, 6).DisplayText)
                            Dim chlDate As String = dtVal.ToString("")
                            ZDTyp = fn4excln(fn4excln(fn4excln(chlDate, "DATE", ""), "", ""), "", "") & TabSep()
                            dtVal = CDate(grd_finsheet.Cells(lr, 14).DisplayText)
                            Dim billDate As String = dtVal.ToString("")
                            ZBillDate = fn4excln(fn4excln(fn4excln(billDate, "DATE", ""), "", ""), "", "") & TabSep()
                            ZCrdt = "" & TabSep()
                            Zcsrn = FormatNumber(Trim(grd_finsheet.Cells(lr, 8).DisplayText), 4, True, False, False) & TabSep()
                            ZADTyp = "" & TabSep()
                            ' The same year rules as the zero-rate branch: column 7 is kept only
                            ' up to 2012, and from 2013 on it is replaced by a bare separator.
                            If CDbl(FinYear) > 2012 Then
                                ZDteChk = "" & TabSep()
                            Else
                                ZDteChk = Trim(grd_finsheet.Cells(lr, 7).DisplayText) & TabSep()
                            End If
                            ZBillName = "" & TabSep()
                            ZBilDesc = Trim(grd_finsheet.Cells(lr, 19).DisplayText) & TabSep()
                            ZConsgn = "" & TabSep()
                            ZCSrNa = "" & TabSep()
                            HDBill = ""
                            ' Before 2013 the six newer fields are bare separators; from 2013 on
                            ' they come from columns 0 and 20 to 24 through the same lookups used
                            ' in the first branch.
                            If CDbl(FinYear) < 2013 Then
                                HDBill = "" & TabSep()
                                ZBrkgnname = "" & TabSep()
                                ZBrokno = "" & TabSep()
                                Ztype = "" & TabSep()
                                ZDeclVal = "" & TabSep()
                                ZLorryHire = "" & TabSep()
                            Else
                                HDBill = Trim(GetRowTypeCode(grd_finsheet.Cells(lr, 0).DisplayText)) & TabSep()
                                ZBrkgnname = Trim(grd_finsheet.Cells(lr, 20).DisplayText) & TabSep()
                                ZBrokno = Trim(grd_finsheet.Cells(lr, 21).DisplayText) & TabSep()
                                Ztype = GetSectionCode(Trim(grd_finsheet.Cells(lr, 22).DisplayText)) & TabSep()
                                ZDeclVal = Trim(grd_finsheet.Cells(lr, 23).DisplayText) & TabSep()
                                ZLorryHire = GetReasonCode(Trim(grd_finsheet.Cells(lr, 24).DisplayText)) & TabSep()
                            End If
                            ' Here the joined remark from columns 25 to 31 is built only from 2016
                            ' on, not from 2013 as in the zero-rate branch.
                            If CDbl(FinYear) >= 2016 Then
                                lrRemark = ""
                                lrRemark = ""
                                lrRemark = Trim(UCase(CleanText(grd_finsheet.Cells(lr, 25).DisplayText))) & ""
                                lrRemark = Trim(lrRemark)
                                lrRemark = lrRemark & vbTab & Trim(UCase(CleanText(grd_finsheet.Cells(lr, 26).DisplayText)))
                                lrRemark = Trim(lrRemark)
                                lrRemark = lrRemark & vbTab & Trim(UCase(CleanText(grd_finsheet.Cells(lr, 27).DisplayText)))
                                lrRemark = Trim(lrRemark)
                                lrRemark = lrRemark & vbTab & Trim(UCase(CleanText(grd_finsheet.Cells(lr, 28).DisplayText)))
                                lrRemark = Trim(lrRemark)
                                lrRemark = lrRemark & vbTab & Trim(UCase(CleanText(grd_finsheet.Cells(lr, 29).DisplayText)))
                                lrRemark = Trim(lrRemark)
                                lrRemark = lrRemark & vbTab & Trim(UCase(CleanText(grd_finsheet.Cells(lr, 30).DisplayText)))
                                lrRemark = Trim(lrRemark)
                                lrRemark = lrRemark & vbTab & Trim(UCase(CleanText(grd_finsheet.Cells(lr, 31).DisplayText)))
                                lrRemark = Trim(lrRemark)

                                ' Matches the zero-rate branch test, but the else part below
                                ' leaves ZPMt, ZADt and ZPD blank for every row type; LDCASH and
                                ' ADVANCE amounts are not read in this branch.
                                If CDbl(FinYear) >= 2016 And Val(grd_finsheet.Cells(lr, 8).DisplayText) < 20 And (Trim(crDrType) = "Freight" Or Trim(crDrType) = "LORRY BILL" Or Trim(crDrType) = "Lorry Bill") Then
                                    ZLorRmks = Trim(UCase(CleanText(grd_finsheet.Cells(lr, 34).DisplayText))) & TabSep()
                                    Zremrk = Trim(UCase(CleanText(grd_finsheet.Cells(lr, 35).DisplayText))) & TabSep()
                                    ZLRREM = lrRemark & TabSep()
                                    zletter = Trim(UCase(CleanText(grd_finsheet.Cells(lr, 36).DisplayText))) & TabSep()
                                    ZPMt = "" & TabSep()
                                    ZADt = "" & TabSep()
                                    ZPD = "" & TabSep()
                                    ZLRRem1 = "" & TabSep()
                                    ZDtlsnderadd = "" & TabSep()
                                Else
                                    ZLorRmks = "" & TabSep()
                                    Zremrk = "" & TabSep()
                                    ZLRREM = "" & TabSep()
                                    zletter = "" & TabSep()
                                    ZPMt = "" & TabSep()
                                    ZADt = "" & TabSep()
                                    ZPD = "" & TabSep()
                                    ZLRRem1 = "" & TabSep()
                                    ZDtlsnderadd = "" & TabSep()
                                End If
                            Else
                                ZLorRmks = "" & TabSep()
                                Zremrk = "" & TabSep()
                                ZLRREM = "" & TabSep()
                                zletter = "" & TabSep()
                                ZPMt = "" & TabSep()
                                ZADt = "" & TabSep()
                                ZPD = "" & TabSep()
                                ZLRRem1 = "" & TabSep()
                                ZDtlsnderadd = "" & TabSep()
                            End If
                            ' Unlike the zero-rate branch, where fn4excln is applied to single
                            ' fields, the whole joined record passes through the three nested
                            ' fn4excln calls here, so they act on every field and separator.
                            insertLines.Append(fn4excln(fn4excln(fn4excln(ZNarr & ZParty & ZCRDR & ZAmnt & ZStDate & ZRecMode & ZBlank1 & ZChlNo & ZBlank2 & ZChlDt & ZBlank3 & ZSeqNo & ZLSNo & ZAddcrg & ZTotal &
                                ZHamali & ZErrExp & ZStax & Zothr & ZOthVal & Zletcharge & ZPkg & ZDTyp & ZBillDate & ZCrdt & Zcsrn & ZADTyp & ZDteChk & ZBillName & ZBilDesc &
                                ZConsgn & ZCSrNa & HDBill & ZBrkgnname & ZBrokno & Ztype & ZDeclVal & ZLorryHire & ZLorRmks & Zremrk & ZLRREM & zletter & ZPMt & ZADt & ZPD & ZLRRem1 & ZDtlsnderadd,
                                "INOV", ""), " ", ""), "", "") & Environment.NewLine)
                            ' DeducteeCount rises by one per emitted row, and only when the year
                            ' is after 2012 and lrCntr equals TotalRowCount minus 2.
                            If CDbl(FinYear) > 2012 And lrCntr = TotalRowCount - 2 Then
                                DeducteeCount += 1
                            End If
                            ' Both counters are shared with the zero-rate branch, so the numbers
                            ' stay in one sequence across both kinds of row in row order.
                            Zipinvno += 1
                            slNo += 1
                            ' LastSrNo holds the serial after the increment, which is the next
                            ' unused number, not the one just written. For example, after writing
                            ' serial 7 it holds 8.
                            LastSrNo = slNo
                        End If
                    End If
                Next
                ' The joined text of every emitted record, in row order; an empty string if no row
                ' qualified.
                GenerateZipInsert = insertLines.ToString
            Catch ex As Exception
                ' Any exception in any row ends the loop; the message is shown and the function
                ' result stays unassigned, so the caller gets Nothing.
                MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly)
            End Try
        End Function

    End Class
End Namespace
