Namespace ExcelTestVB
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_CertifiacteErrorList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_CertifiacteErrorList))
        Me.LvwCertificate = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Btn_ExportExcel = New System.Windows.Forms.Button()
        Me.BtnProceed = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LvwCertificate
        '
        Me.LvwCertificate.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader})
        Me.LvwCertificate.GridLines = True
        Me.LvwCertificate.Location = New System.Drawing.Point(12, 22)
        Me.LvwCertificate.Name = "LvwCertificate"
        Me.LvwCertificate.Size = New System.Drawing.Size(1111, 303)
        Me.LvwCertificate.TabIndex = 0
        Me.LvwCertificate.UseCompatibleStateImageBehavior = False
        Me.LvwCertificate.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Sr.No"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "DeductorTan"
        Me.ColumnHeader2.Width = 150
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Financial Year"
        Me.ColumnHeader3.Width = 80
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Quarter"
        Me.ColumnHeader4.Width = 80
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "FVU File Genration Date"
        Me.ColumnHeader5.Width = 120
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Total TDS Amount"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader6.Width = 100
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Errors"
        Me.ColumnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader7.Width = 50
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Warnings"
        Me.ColumnHeader8.Width = 100
        '
        'ColumnHeader
        '
        Me.ColumnHeader.Text = "Remarks"
        Me.ColumnHeader.Width = 400
        '
        'Button1
        '
        Me.Button1.Image = Global.My.Resources.Resources.CloseButton
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(999, 330)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(116, 27)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Btn_ExportExcel
        '
        Me.Btn_ExportExcel.Image = Global.My.Resources.Resources.ExportToXLSX_16x16
        Me.Btn_ExportExcel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_ExportExcel.Location = New System.Drawing.Point(763, 331)
        Me.Btn_ExportExcel.Name = "Btn_ExportExcel"
        Me.Btn_ExportExcel.Size = New System.Drawing.Size(112, 26)
        Me.Btn_ExportExcel.TabIndex = 2
        Me.Btn_ExportExcel.Text = "Export To Excel"
        Me.Btn_ExportExcel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_ExportExcel.UseVisualStyleBackColor = True
        '
        'BtnProceed
        '
        Me.BtnProceed.Image = Global.My.Resources.Resources.Apply_16x16
        Me.BtnProceed.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnProceed.Location = New System.Drawing.Point(881, 331)
        Me.BtnProceed.Name = "BtnProceed"
        Me.BtnProceed.Size = New System.Drawing.Size(112, 26)
        Me.BtnProceed.TabIndex = 3
        Me.BtnProceed.Text = "Proceed"
        Me.BtnProceed.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnProceed.UseVisualStyleBackColor = True
        '
        'Frm_CertifiacteErrorList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1135, 366)
        Me.Controls.Add(Me.BtnProceed)
        Me.Controls.Add(Me.Btn_ExportExcel)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.LvwCertificate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_CertifiacteErrorList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Certification Error List"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LvwCertificate As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Btn_ExportExcel As System.Windows.Forms.Button
    Friend WithEvents BtnProceed As System.Windows.Forms.Button
End Class
End Namespace
