Imports ExcelTestVB.CommonFunctions.CommonFunctions
Imports System.Math
Imports ExcelTestVB.ValidationChecks
Imports ExcelTestVB.ExcelDataReader
Imports ExcelTestVB.GeneralFormGeneration
Imports ExcelTestVB.ValidationLogic
Imports System.Data.OleDb
Imports DevExpress
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet
Imports DevExpress.Spreadsheet.Commands
Imports System.Runtime.Serialization.Formatters.Binary

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "2016 Validation Checks"
    ''' <summary>
    ''' Returns False only when the description matches a listed category and the rate is below that
    ''' category's minimum. Any other description passes. Rates go through Val, so empty or
    ''' non-numeric text counts as 0, and "7,5" reads as 7.
    ''' </summary>
    Private Function IsValidTaxRate2016(ByVal itemDescription As String, ByVal taxRate As String) As Boolean
        ' isValid starts as True and is changed only inside a matched branch, so a description
        ' that matches no branch, or matches with a rate at or above its minimum, returns True.
        Dim isValid As Boolean = True

        ' A Nothing description throws here instead of returning a result.
        itemDescription = itemDescription.Trim.ToUpper

        ' Branches are tested in order, and only the first one whose condition holds runs.
        If (((itemDescription = "AUTOMOTIVE BATTERY - UNDER WARRANTY"))) And Val(taxRate) < 7.5 Then
            ' For example, "canned software " is trimmed and upper-cased to "CANNED SOFTWARE", and
            ' a rate of "5" gives Val 5, which is below 7.5, so the item fails. A rate of "7.5"
            ' passes.
            isValid = False
        ElseIf (((itemDescription = "CANNED SOFTWARE"))) And Val(taxRate) < 7.5 Then
            isValid = False
        ElseIf (((itemDescription = "CLOSED CIRCUIT TELEVISION SYSTEM"))) And Val(taxRate) < 7.5 Then
            isValid = False
        ElseIf (((itemDescription = "COMPACT DISC"))) And Val(taxRate) < 7.5 Then
            isValid = False
        ElseIf (((itemDescription = "COMPUTER PRINTOUT"))) And Val(taxRate) < 1.5 Then
            ' The bound is strict, so a rate of exactly 1.5 passes and "1.49" fails.
            isValid = False
        ElseIf (((itemDescription = "CORDLESS PHONE"))) And Val(taxRate) < 1.5 Then
            isValid = False
        ElseIf (((itemDescription = "Canned Software"))) And Val(taxRate) < 7.5 Then
            isValid = False
        ElseIf (((itemDescription = "FURNITURE"))) And Val(taxRate) < 3.75 Then
            ' Val stops at the first character it cannot read, so "3.75%" counts as 3.75 and
            ' passes this 3.75 minimum.
            isValid = False
        ElseIf (((itemDescription = "GLUCOMETER"))) And Val(taxRate) < 3.75 Then
            isValid = False
        ElseIf (((itemDescription = "GLUCOMETER STRIPES"))) And Val(taxRate) < 0.75 Then
            isValid = False
        ElseIf (((itemDescription = "GOLF - GOLF CLUB OR GOLF KIT"))) And Val(taxRate) < 3.75 Then
            isValid = False
        ElseIf (((itemDescription = "GOLF- GOLF BALL"))) And Val(taxRate) < 7.5 Then
            isValid = False
        ElseIf (((itemDescription = "GOLF- GOLF OTHER ACCESSORIES"))) And Val(taxRate) < 15 Then
            ' This is the highest minimum outside the registration-dependent branches. A rate of
            ' 12.5 fails here.
            isValid = False
        ElseIf (((itemDescription = "GOLF- GOLF TEE"))) And Val(taxRate) < 3.75 Then
            isValid = False
        ElseIf (((itemDescription = "HAWAI SLIPPERS"))) And Val(taxRate) < 3.75 Then
            isValid = False
        ElseIf (((itemDescription = "HOME THEATER SYSTEM"))) And Val(taxRate) < 7.5 Then
            isValid = False
        ElseIf (((itemDescription = "LUGGAGE"))) And Val(taxRate) < 7.5 Then
            isValid = False
        ElseIf (((itemDescription = "MUSIC KEYBOARDS"))) And Val(taxRate) < 7.5 Then
            isValid = False
        ElseIf (((itemDescription = "MUSICAL INSTRUMENTS ACCESSORIES-BOW STRING GUITAR PICK BRIDGE(JHALAR)"))) And Val(taxRate) < 7.5 Then
            isValid = False
        ElseIf (((itemDescription = "MUSICAL INSTRUMENTS, IT'S ACCESSORIES & PARTS EXCEPT SITAR, FLUTE AND VIOLIN"))) And Val(taxRate) < 7.5 And DataCollection.CompanyInfo.RegistrationType = "APREGCIN" Then
            isValid = False
        ElseIf (((itemDescription = "Musical Instruments, it's accessories & parts except Sitar, Flute and Violin"))) And Val(taxRate) < 3.75 And DataCollection.CompanyInfo.RegistrationType = "APREGCIN" Then
            isValid = False
        ElseIf (((itemDescription = "NEEM TOOTHBRUSH"))) And Val(taxRate) < 7.5 Then
            isValid = False
        ElseIf (((itemDescription = "PHOTO COPIER"))) And Val(taxRate) < 22.5 And DataCollection.CompanyInfo.RegistrationType = "APREGCIN" Then
            isValid = False
        ElseIf (((itemDescription = "PRINTER"))) And Val(taxRate) < 7.5 Then
            isValid = False
        ElseIf (((itemDescription = "PROJECTION TELEVISION"))) Then
            ' Any rate that meets the second test also meets the first, so the effective minimum
            ' is 18.75.
            If (Val(taxRate) >= 18.75 Or Val(taxRate) >= 22.5) Then
                isValid = True
            Else
                isValid = False
            End If
        ElseIf (((itemDescription = "SCANNER"))) Then
            ' The effective minimum is 1.5.
            If (Val(taxRate) >= 1.5 Or Val(taxRate) >= 7.5) Then
                ' For example, a rate of 1.5 passes and 1.2 fails.
                isValid = True
            Else
                isValid = False
            End If
        ElseIf (((itemDescription = "SECURITY FACE ASSESORIES - VISOR") Or (itemDescription = "SECURITY FACE GUARD"))) Then
            ' Two bands are accepted: 3.75 and above, or 1.5 to 2.0 inclusive. For example, 3.0
            ' fails, while 2.0 and 1.8 pass.
            If ((Val(taxRate) >= 3.75)) Then
                isValid = True
            ElseIf (((Val(taxRate) < 3.75 And Val(taxRate) > 2.0))) Then
                ' A rate such as 2.5 falls in the gap between the two accepted bands and lands
                ' here.
                isValid = False
            ElseIf ((Val(taxRate) >= 1.5)) Then
                isValid = True
            Else
                ' Rates below 1.5 fail, including empty or non-numeric text, which Val reads as 0.
                isValid = False
            End If

        ElseIf (((itemDescription = "Closed Circuit Television System "))) And Val(taxRate) < 7.5 Then
            isValid = False
        ElseIf (((itemDescription = "SPORTS EQUIPMENT)"))) Then
            ' The effective minimum is 0.75.
            If ((Val(taxRate) >= 1.5 Or Val(taxRate) >= 0.75)) Then
                isValid = True
            Else
                isValid = False
            End If
        ElseIf (((itemDescription = "SPEAKER"))) Then
            ' The effective minimum is 3.75.
            If ((Val(taxRate) >= 7.5 Or Val(taxRate) >= 3.75)) Then
                ' For example, a rate of 5 passes because 5 is at least 3.75, even though it is
                ' below 7.5.
                isValid = True
            Else
                isValid = False
            End If
        ElseIf (((itemDescription = "SUNGLASSES ( ONLY FRAME)"))) Then
            ' The effective minimum is 0.75.
            If ((Val(taxRate) >= 1.5 Or Val(taxRate) >= 0.75)) Then
                isValid = True
            Else
                isValid = False
            End If
        ElseIf (((itemDescription = "UNIVERSAL CASE"))) Then
            ' The effective minimum is 1.5.
            If ((Val(taxRate) >= 1.5 Or Val(taxRate) >= 7.5)) Then
                isValid = True
            Else
                isValid = False
            End If
        End If
        ' Callers get a single Boolean with no indication of which rule failed. A False result
        ' means only that the matched category's rate test did not hold.
        Return isValid
    End Function

#End Region

End Class
End Namespace
