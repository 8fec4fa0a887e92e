' Lets the user say whether a 15-character receipt number applies and writes that choice and the
' number into fixed cells of column 1 of worksheet Ws. The form load fills the text box from the
' sheet through OptionSelection, keeps that value in ReceiptValue and maps
' CFrmBudget9.ProvideDesign to a challan option label. For "Formate2" the flag and number use rows
' 49 and 50; every other design uses rows 47 and 48. BtnProceed_Click checks the input and writes
' the cells. If No is chosen, it asks whether to fall back to Yes before closing. AltSheet1 is set
' True when Proceed is pressed and False by Close.
Namespace ExcelTestVB
Public Class FrmReceiptno

    Dim DtCurr As New DataSet()
    Dim ProcUpdt As Double
    Dim RcptOptionFlag As Boolean
    Dim ChallanOption As String
    Dim ReceiptValue As String
    Dim ReceiptVal As String


    ''' <summary>
    ''' Escape closes the form without writing any cell and without changing AltSheet1.
    ''' </summary>
    Private Sub FrmReceiptno_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The defaults are set first so that OptionSelection can then overwrite the text box.
    ''' ReceiptValue keeps the loaded number, which BtnProceed_Click restores if the user backs out
    ''' of No.
    ''' </summary>
    Private Sub FrmReceiptno_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '---------To start with or to set default -----------
        OptResNo.Checked = True
        OptcompanyNo.Checked = True
        OptionSelection()
        Me.BackColor = Drawing.ColorTranslator.FromOle(RGB(252, 229, 185))
        OptYes.Checked = True
        OptNo.Checked = False
        ' For example, "Formate1" gives "Merged file". An empty or unrecognised design falls to
        ' "Separate File", the same as "Formate2".
        If CFrmBudget9.ProvideDesign = "Formate2" Then
            ChallanOption = "Separate File"
        ElseIf CFrmBudget9.ProvideDesign = "Formate1" Then
            ChallanOption = "Merged file"
        ElseIf CFrmBudget9.ProvideDesign = "Formate3" Then
            ChallanOption = "No Challan Information"
        Else
            ChallanOption = "Separate File"
        End If
        ReceiptValue = txtReceipt.Text

        Me.BringToFront()

    End Sub
    ''' <summary>
    ''' Replaces every occurrence, starting at position 1 with a count of -1, and ignores case.
    ''' There is no As clause, so the result is returned as Object.
    ''' </summary>
    Function xplace(ByRef WhatStr As String, ByRef findStr As String, ByRef repStr As String)
        Dim tmp
        tmp = Replace(WhatStr, findStr, repStr, 1, -1, vbTextCompare)
        xplace = tmp
    End Function

    ''' <summary>
    ''' Removes all backslashes and trims, then pads on the left with zeros up to num characters.
    ''' For example, "\12 " with num 5 becomes "12" and then "00012". A string already num or more
    ''' long is returned unchanged, never cut.
    ''' </summary>
    Function PreAddZero(ByVal str As String, ByVal num As Integer) As String
        Dim i As Integer
        Dim tmpstr As String = ""
        str = Trim(xplace(str, "\", ""))
        If Len(str) < num Then
            For i = 1 To num - Len(str)
                tmpstr = tmpstr + "0"
            Next
            Return tmpstr + str
        Else
            Return str
        End If
    End Function

    Private Sub ReceiptNo()
        Dim DtCurr1 As New DataSet()
    End Sub
    ''' <summary>
    ''' Clears and disables the text box so that No always carries an empty number.
    ''' </summary>
    Private Sub OptNo_Click(sender As Object, e As EventArgs) Handles OptNo.Click
        If OptNo.Checked = True Then
            txtReceipt.Text = ""
            txtReceipt.Enabled = False
            RcptOptionFlag = False
        End If
    End Sub
    ''' <summary>
    ''' Reads the number from row 50 for "Formate2" and from row 48 otherwise, passed through
    ''' CleanText. It reads branch/division from row 3. An empty cell leaves the current text box
    ''' value in place.
    ''' </summary>
    Private Sub OptionSelection()
        DtCurr = New DataSet
        If CFrmBudget9.ProvideDesign = "Formate2" Then
            If Not Ws.Cells(50, 1).DisplayText.ToString = "" Then
                txtReceipt.Text = CleanText(Ws.Cells(50, 1).DisplayText.Trim())
            End If
        Else
            If Not Ws.Cells(48, 1).DisplayText.ToString = "" Then
                txtReceipt.Text = CleanText(Ws.Cells(48, 1).DisplayText.Trim())
            End If
        End If

        If Not Ws.Cells(3, 1).DisplayText.ToString = "" Then
            txtBranchDivision.Text = Ws.Cells(3, 1).DisplayText
        End If

        DtCurr = New DataSet
        ' Snapshot of the number just read from the sheet.
        ReceiptValue = txtReceipt.Text
        Dim ResString As String
        Dim COMString As String

        If DtCurr.Tables.Count <> 0 Then
            If DtCurr.Tables(0).Rows.Count > 0 Then
                If ResString = "Yes" Then
                    OptcompanyYes.Checked = True
                Else
                    OptcompanyNo.Checked = True
                End If

                If COMString = "Yes" Then
                    OptResYes.Checked = True
                Else
                    OptResNo.Checked = True
                End If
            End If
        End If
    End Sub

    Private Sub BtnProceed_Click(sender As Object, e As EventArgs) Handles BtnProceed.Click
        DtCurr = New DataSet
        Try
            Dim CompanyYes As Boolean
            Dim ResidentialYes As Boolean
            DtCurr = New DataSet

            CompanyYes = OptcompanyYes.Checked
            ResidentialYes = OptResYes.Checked
            ' This is set before validation, so a rejected entry still leaves AltSheet1 True.
            AltSheet1 = True

            ' Yes with an empty box gets the first message. Otherwise, unless No is chosen, the
            ' length must be exactly 15. For example, "ABC" has length 3 and is rejected.
            If OptYes.Checked = True And txtReceipt.Text = "" Then
                MsgBox("Please provide your receipt no or select Option No! ", MsgBoxStyle.Information)
                Exit Sub
            Else
                If Len(txtReceipt.Text) <> 15 And OptNo.Checked = False Then
                    MsgBox("Please provide 15 alphanumeric characters of Receipt no or select Option No! ", MsgBoxStyle.Information)
                    Exit Sub
                End If
            End If

            DtCurr = New DataSet
            CComFolder = tdsFiles.ComFilesCollection.TypeCollectionMaster.DeducrInfo
            ' The flag is written before the number. After OptNo_Click the box is empty, so an
            ' empty number is stored.
            If OptYes.Checked = True Then
                ReceiptVal = "Yes"
            Else
                ReceiptVal = "No"
            End If
            If CFrmBudget9.ProvideDesign = "Formate2" Then
                Ws.Cells(49, 1).SetValue(ReceiptVal)
                Ws.Cells(50, 1).SetValue(txtReceipt.Text)
            Else
                Ws.Cells(47, 1).SetValue(ReceiptVal)
                Ws.Cells(48, 1).SetValue(txtReceipt.Text)
            End If

            ' With No, the user is asked whether to fall back to Yes. Answering Yes writes "Yes"
            ' to the flag cell (row 49 for "Separate File", row 47 otherwise) and closes. The
            ' default answer, No, re-selects Yes, puts back the number captured at load and writes
            ' it to the number cell. The form then stays open so Proceed can be pressed again.
            If OptNo.Checked = True Then
                txtReceipt.Text = ""
                If ChallanOption = "Separate File" Then
                    If MsgBox("Should Receipt option set as Yes, default?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                        ReceiptValue = ""

                        Ws.Cells(49, 1).Value = "Yes"
                        Me.Close()
                        Exit Try
                    Else
                        OptYes.Checked = True
                        txtReceipt.Text = ReceiptValue
                        Ws.Cells(50, 1).Value = txtReceipt.Text
                    End If
                ElseIf ChallanOption = "Merged file" Then
                    If MsgBox("Should Receipt option set as Yes, default?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                        ReceiptValue = ""

                        Ws.Cells(47, 1).Value = "Yes"
                        Me.Close()
                        Exit Try
                    Else
                        OptYes.Checked = True
                        txtReceipt.Text = ReceiptValue
                        Ws.Cells(48, 1).Value = txtReceipt.Text
                    End If
                ElseIf ChallanOption = "No Challan Information" Then
                    If MsgBox("Should Receipt option set as Yes, default?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                        ReceiptValue = ""

                        Ws.Cells(47, 1).Value = "Yes"
                        Me.Close()
                        Exit Try
                    Else
                        OptYes.Checked = True
                        txtReceipt.Text = ReceiptValue
                        Ws.Cells(48, 1).Value = txtReceipt.Text
                    End If

                Else
                    If MsgBox("Should Receipt option set as Yes, default?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                        ReceiptValue = ""

                        Ws.Cells(47, 1).Value = "Yes"
                        Me.Close()
                        Exit Try
                    Else
                        OptYes.Checked = True
                        txtReceipt.Text = ReceiptValue
                        ' This branch writes to row 49, column 2, not column 1.
                        Ws.Cells(49, 2).Value = txtReceipt.Text
                    End If
                End If

            Else
                ' Re-reads the sheet, which refreshes ReceiptValue, before the form closes.
                OptionSelection()
                Me.Close()
            End If
        Catch ex As Exception
            ' Any failure in the handler is reported with the form name and a fixed location
            ' label, and the form stays open.
            ExceptionMsg(ex, Me.Name, "frmpath.BtnProceed_Click")
        End Try
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        ' This clears the flag that Proceed sets, so a closed form leaves AltSheet1 False.
        AltSheet1 = False
        Me.Close()
    End Sub

    Private Sub btnReceiptNo_Click(sender As Object, e As EventArgs) Handles btnReceiptNo.Click
        DtCurr = New DataSet
        Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Enables the box and moves focus to it. The text cleared by OptNo_Click is not restored here.
    ''' </summary>
    Private Sub OptYes_Click(sender As Object, e As EventArgs) Handles OptYes.Click
        RcptOptionFlag = True
        txtReceipt.Enabled = True
        txtReceipt.Focus()

    End Sub

    Private Sub FrmReceiptno_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Raises the form each time it is activated, as the load does.
        Me.BringToFront()
    End Sub
End Class
End Namespace
