Imports System.Windows.Forms
Imports System.Net.Mail
Namespace ExcelTestVB
''' <summary>
''' Dialog that stores one password per upper-cased user id in IT_LoginDetail and shows the saved
''' password when it opens.
''' </summary>
Public Class frm_ITLoginDetail
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSaveDetail_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveDetail.Click
        If txtUserid.Text.Trim.Length = 0 Then
            Dim Res As DialogResult
            Res = MessageBox.Show("Please enter userid!", "Excel")
            Exit Sub
        ElseIf txtpass.Text.Trim.Length = 0 Then
            MessageBox.Show("Please enter password!", "Excel")
            Exit Sub
        End If
        ' This is set before the save so that a save that completes leaves OK. The Catch below
        ' resets it to None if any step throws.
        Me.DialogResult = DialogResult.OK

        Dim Sq As String
        Dim dbConstr As String
        dbConstr = ModMain.DbCon

        Dim DsIT As New DataSet
        Dim ResPass As String = ""
        Try
            ' The id is trimmed and upper-cased here and in each later query, so " abc" and "ABC"
            ' address the same row.
            Sq = "select Pass from IT_LoginDetail where  UserID='" & SqlText(txtUserid.Text.ToUpper().Trim) & "'"

            DsIT = MyDbStatic.GetInitialData(Sq, MyDbStatic.g_DbType, dbConstr)
            ResPass = txtpass.Text

            ' If a row exists for the id, its password is updated. If none exists, a new row is
            ' inserted.
            If DsIT.Tables(0).Rows.Count > 0 Then
                If MyDbStatic.ExecuteQuery("Update  IT_LoginDetail set Pass='" & SqlText(ResPass) & "' " & _
                                                    "Where UserId='" & SqlText(txtUserid.Text.ToUpper().Trim) & "'", MyDbStatic.g_DbType, dbConstr) = True Then
                    Return
                End If
            Else

                ' The insert passes its values as the @p0 and @p1 arguments instead of quoting
                ' them into the SQL text.
                If MyDbStatic.ExecuteQuery("Insert into IT_LoginDetail (UserID, Pass) values (@p0, @p1)", MyDbStatic.g_DbType, dbConstr, txtUserid.Text.ToUpper().Trim, ResPass) = True Then
                    Return
                End If
            End If


            Return

        Catch ex As Exception
            Me.DialogResult = DialogResult.None
            Call ModMain.ExceptionTemplate_NoMail(ex, Me.Name, "btnSaveDetail_Click")
        End Try

    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value stays inside a SQL string literal: O'Neil becomes
    ''' O''Neil. Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return ""
        End If
        Return value.Replace("'", "''")
    End Function

    Private Sub frm_ITLoginDetail_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub frm_ITLoginDetail_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim ds_pass As Object = New DataSet
        txtpass.Text = ""
        Dim dbConstr As String = ModMain.DbCon

        ' Uses whatever id txtUserid already holds when the form loads. The password box stays
        ' blank if no row matches.
        Dim str As String = "select Pass from IT_LoginDetail where  UserID='" & SqlText(txtUserid.Text.ToUpper().Trim) & "'"
        ds_pass = MyDbStatic.GetInitialData(str, MyDbStatic.g_DbType, dbConstr)

        If ds_pass.Tables(0).Rows.Count > 0 Then
            ' Concatenating with "" turns a DBNull password into an empty string before ToString.
            txtpass.Text = (ds_pass.Tables(0).Rows(0)("Pass") & "").ToString()
        End If

    End Sub
End Class
End Namespace
