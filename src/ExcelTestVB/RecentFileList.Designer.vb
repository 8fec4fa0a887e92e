Namespace ExcelTestVB
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RecentFileList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LvwRecentFile = New System.Windows.Forms.ListView()
        Me.ColSlNo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColFileName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColCompanyName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColTan = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColFinYear = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColQTR = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColReturnType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColFilePath = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdOpenfile = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LvwRecentFile)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 24)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(987, 347)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Recent Files"
        '
        'LvwRecentFile
        '
        Me.LvwRecentFile.CheckBoxes = True
        Me.LvwRecentFile.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColSlNo, Me.ColFileName, Me.ColCompanyName, Me.ColTan, Me.ColFinYear, Me.ColQTR, Me.ColReturnType, Me.ColFilePath, Me.ColDate})
        Me.LvwRecentFile.FullRowSelect = True
        Me.LvwRecentFile.GridLines = True
        Me.LvwRecentFile.Location = New System.Drawing.Point(6, 19)
        Me.LvwRecentFile.Name = "LvwRecentFile"
        Me.LvwRecentFile.Size = New System.Drawing.Size(963, 322)
        Me.LvwRecentFile.TabIndex = 0
        Me.LvwRecentFile.UseCompatibleStateImageBehavior = False
        Me.LvwRecentFile.View = System.Windows.Forms.View.Details
        '
        'ColSlNo
        '
        Me.ColSlNo.Text = "SlNo"
        Me.ColSlNo.Width = 40
        '
        'ColFileName
        '
        Me.ColFileName.Text = "FileName"
        Me.ColFileName.Width = 120
        '
        'ColCompanyName
        '
        Me.ColCompanyName.Text = "Company Name"
        Me.ColCompanyName.Width = 150
        '
        'ColTan
        '
        Me.ColTan.Text = "Tan"
        Me.ColTan.Width = 80
        '
        'ColFinYear
        '
        Me.ColFinYear.Text = "Finyear"
        Me.ColFinYear.Width = 80
        '
        'ColQTR
        '
        Me.ColQTR.Text = "Quarter"
        '
        'ColReturnType
        '
        Me.ColReturnType.Text = "ReturnType"
        Me.ColReturnType.Width = 80
        '
        'ColFilePath
        '
        Me.ColFilePath.Text = "FilePath"
        Me.ColFilePath.Width = 270
        '
        'ColDate
        '
        Me.ColDate.Text = "Date"
        Me.ColDate.Width = 80
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdClose)
        Me.GroupBox2.Controls.Add(Me.cmdOpenfile)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 377)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(987, 61)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        '
        'cmdOpenfile
        '
        Me.cmdOpenfile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenfile.Image = Global.My.Resources.Resources.Fileopen
        Me.cmdOpenfile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdOpenfile.Location = New System.Drawing.Point(699, 17)
        Me.cmdOpenfile.Name = "cmdOpenfile"
        Me.cmdOpenfile.Size = New System.Drawing.Size(126, 27)
        Me.cmdOpenfile.TabIndex = 412
        Me.cmdOpenfile.Text = "Open File"
        Me.cmdOpenfile.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.Image = Global.My.Resources.Resources.CloseButton
        Me.cmdClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdClose.Location = New System.Drawing.Point(831, 16)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(126, 27)
        Me.cmdClose.TabIndex = 413
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'RecentFileList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(1017, 441)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "RecentFileList"
        Me.Text = "Recent Files"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ColSlNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColCompanyName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColTan As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColFinYear As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColQTR As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColReturnType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColFilePath As ColumnHeader
    Friend WithEvents ColDate As System.Windows.Forms.ColumnHeader
    Public WithEvents LvwRecentFile As ListView
    Friend WithEvents cmdOpenfile As Button
    Friend WithEvents cmdClose As Button
End Class
End Namespace
