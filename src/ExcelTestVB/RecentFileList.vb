' Shows the current user's recent files in a checkable list view and opens the first checked one.
' On load, rows are read from RecentFiles for the user ID and added with a running serial number.
' The subitem order set there is what the open button reads back by index. Opening sets
' VfpSelectFlag, passes the path and return type to Frm_ExcelUtility.OpenRecentfile, then closes
' this form.
Namespace ExcelTestVB
Public Class RecentFileList

    Private Sub RecentFileList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dsQuoteRecent As New DataSet
        Dim Sln As Integer = 0

        ' Clearing first means a repeated load rebuilds the list instead of appending duplicates.
        LvwRecentFile.Items.Clear()

        Dim UserID As String = RegCheck.GetUserID()

        ' Rows are listed only when ProType is "1". The other branch runs an ID-ordered query but
        ' adds nothing to the list.
        If ProType = "1" Then
            dsQuoteRecent = db.GetDataSet("select * from RecentFiles where UserID=", "", UserID)
            If dsQuoteRecent.Tables(0).Rows.Count > 0 Then
                Sln = 0
                For Each dr As DataRow In dsQuoteRecent.Tables(0).Rows
                    ' Sln gives each row a 1-based serial that becomes the item text, so the first
                    ' row shows "1".
                    Sln = Sln + 1
                    Dim lvi As ListViewItem = LvwRecentFile.Items.Add(CStr(Sln))
                    ' Subitem indexes follow this order: 1 FileName, 2 CompanyName, 3 Tan, 4
                    ' FinYear, 5 Quarter, 6 ReturnType, 7 FilePath, 8 FileDate.
                    lvi.SubItems.Add(FormatValue(dr("FileName").ToString))
                    lvi.SubItems.Add(FormatValue(dr("CompanyName").ToString))
                    lvi.SubItems.Add(FormatValue(dr("Tan").ToString))
                    lvi.SubItems.Add(FormatValue(dr("FinYear").ToString))
                    lvi.SubItems.Add(FormatValue(dr("Quarter").ToString))
                    lvi.SubItems.Add(FormatValue(dr("ReturnType").ToString))
                    lvi.SubItems.Add(FormatValue(dr("FilePath").ToString))
                    lvi.SubItems.Add(FormatValue(dr("FileDate").ToString))
                Next

            End If
        Else
            dsQuoteRecent = db.GetDataSet("select * from RecentFiles where UserID=", " order by ID", UserID)
            If dsQuoteRecent.Tables(0).Rows.Count > 0 Then
            End If
        End If

    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub cmdOpenfile_Click(sender As Object, e As EventArgs) Handles cmdOpenfile.Click
        Dim YesChecked As Boolean = False
        Dim RecentFilespath As String = ""
        Dim RecentReturnType As String = ""
        ' Only the first checked item is used. Exit For ignores any other checked items.
        For i As Integer = 0 To LvwRecentFile.Items.Count - 1
            If LvwRecentFile.Items(i).Checked = True Then
                ' Index 7 is FilePath and index 6 is ReturnType. This depends on the subitem order
                ' set in the load handler.
                RecentFilespath = LvwRecentFile.Items(i).SubItems(7).Text
                RecentReturnType = LvwRecentFile.Items(i).SubItems(6).Text
                YesChecked = True
                Exit For
            End If
        Next
        If YesChecked = False Then
            MsgBox("Select your File")
            Exit Sub
        Else
            ' The flag is set before OpenRecentfile is called, and the form closes only after that
            ' call returns.
            VfpSelectFlag = True
            Frm_ExcelUtility.OpenRecentfile(RecentFilespath, RecentReturnType)
            Me.Close()
        End If
    End Sub

    Private Sub cmdClose_Click_1(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
End Namespace
