Namespace ExcelTestVB
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmReceiptno
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmReceiptno))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnReceiptNo = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtBranchDivision = New System.Windows.Forms.TextBox()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.BtnProceed = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.OptcompanyNo = New System.Windows.Forms.RadioButton()
        Me.OptcompanyYes = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OptResNo = New System.Windows.Forms.RadioButton()
        Me.OptResYes = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtReceipt = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.OptNo = New System.Windows.Forms.RadioButton()
        Me.OptYes = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnReceiptNo)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.txtBranchDivision)
        Me.GroupBox1.Controls.Add(Me.BtnClose)
        Me.GroupBox1.Controls.Add(Me.BtnProceed)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtReceipt)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.OptNo)
        Me.GroupBox1.Controls.Add(Me.OptYes)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(561, 323)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'btnReceiptNo
        '
        Me.btnReceiptNo.Location = New System.Drawing.Point(389, 81)
        Me.btnReceiptNo.Name = "btnReceiptNo"
        Me.btnReceiptNo.Size = New System.Drawing.Size(163, 23)
        Me.btnReceiptNo.TabIndex = 19
        Me.btnReceiptNo.Text = "Generate Receipt No"
        Me.btnReceiptNo.UseVisualStyleBackColor = True
        Me.btnReceiptNo.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(405, 254)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(153, 52)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Receipt No system generated"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(136, 261)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(83, 13)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "BranchDivision"
        '
        'txtBranchDivision
        '
        Me.txtBranchDivision.Location = New System.Drawing.Point(225, 258)
        Me.txtBranchDivision.MaxLength = 15
        Me.txtBranchDivision.Name = "txtBranchDivision"
        Me.txtBranchDivision.Size = New System.Drawing.Size(163, 20)
        Me.txtBranchDivision.TabIndex = 16
        Me.txtBranchDivision.Text = "00000000002"
        '
        'BtnClose
        '
        Me.BtnClose.Location = New System.Drawing.Point(279, 294)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 15
        Me.BtnClose.Text = "Close"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'BtnProceed
        '
        Me.BtnProceed.Location = New System.Drawing.Point(187, 294)
        Me.BtnProceed.Name = "BtnProceed"
        Me.BtnProceed.Size = New System.Drawing.Size(75, 23)
        Me.BtnProceed.TabIndex = 14
        Me.BtnProceed.Text = "Proceed"
        Me.BtnProceed.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 220)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(521, 26)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = resources.GetString("Label11.Text")
        Me.Label11.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.OptcompanyNo)
        Me.GroupBox3.Controls.Add(Me.OptcompanyYes)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Location = New System.Drawing.Point(269, 174)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(254, 43)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Visible = False
        '
        'OptcompanyNo
        '
        Me.OptcompanyNo.AutoSize = True
        Me.OptcompanyNo.Location = New System.Drawing.Point(210, 13)
        Me.OptcompanyNo.Name = "OptcompanyNo"
        Me.OptcompanyNo.Size = New System.Drawing.Size(39, 17)
        Me.OptcompanyNo.TabIndex = 2
        Me.OptcompanyNo.TabStop = True
        Me.OptcompanyNo.Text = "No"
        Me.OptcompanyNo.UseVisualStyleBackColor = True
        '
        'OptcompanyYes
        '
        Me.OptcompanyYes.AutoSize = True
        Me.OptcompanyYes.Location = New System.Drawing.Point(161, 13)
        Me.OptcompanyYes.Name = "OptcompanyYes"
        Me.OptcompanyYes.Size = New System.Drawing.Size(43, 17)
        Me.OptcompanyYes.TabIndex = 1
        Me.OptcompanyYes.TabStop = True
        Me.OptcompanyYes.Text = "Yes"
        Me.OptcompanyYes.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(7, 17)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(148, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Deductor is company/ firm?"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.OptResNo)
        Me.GroupBox2.Controls.Add(Me.OptResYes)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 174)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(240, 43)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Visible = False
        '
        'OptResNo
        '
        Me.OptResNo.AutoSize = True
        Me.OptResNo.Location = New System.Drawing.Point(195, 17)
        Me.OptResNo.Name = "OptResNo"
        Me.OptResNo.Size = New System.Drawing.Size(39, 17)
        Me.OptResNo.TabIndex = 2
        Me.OptResNo.TabStop = True
        Me.OptResNo.Text = "No"
        Me.OptResNo.UseVisualStyleBackColor = True
        '
        'OptResYes
        '
        Me.OptResYes.AutoSize = True
        Me.OptResYes.Location = New System.Drawing.Point(146, 17)
        Me.OptResYes.Name = "OptResYes"
        Me.OptResYes.Size = New System.Drawing.Size(43, 17)
        Me.OptResYes.TabIndex = 1
        Me.OptResYes.TabStop = True
        Me.OptResYes.Text = "Yes"
        Me.OptResYes.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(134, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Deductor is resident or not"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Location = New System.Drawing.Point(65, 158)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(256, 13)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "For Deductor Pan:<ABCDE1234F> Branch/ Division:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(49, 136)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(458, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "(Deductor Pan:<TANNO~:PANNO>,Branch/ Division:<0000000000>,Location:<0~:2>)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(49, 112)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(223, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "(Deductor Pan:<PANNO> Branch/ Division:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(8, 87)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "* Note:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(372, 63)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 20)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "*"
        '
        'txtReceipt
        '
        Me.txtReceipt.Location = New System.Drawing.Point(389, 56)
        Me.txtReceipt.MaxLength = 15
        Me.txtReceipt.Name = "txtReceipt"
        Me.txtReceipt.Size = New System.Drawing.Size(163, 20)
        Me.txtReceipt.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(350, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Provide 15 alphanumeric character receipt no of your books of accoun" & _
    "t:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(433, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Do you want to specify your receipt number of books of account in challan file:"
        '
        'OptNo
        '
        Me.OptNo.AutoSize = True
        Me.OptNo.Location = New System.Drawing.Point(513, 12)
        Me.OptNo.Name = "OptNo"
        Me.OptNo.Size = New System.Drawing.Size(39, 17)
        Me.OptNo.TabIndex = 2
        Me.OptNo.TabStop = True
        Me.OptNo.Text = "No"
        Me.OptNo.UseVisualStyleBackColor = True
        '
        'OptYes
        '
        Me.OptYes.AutoSize = True
        Me.OptYes.Location = New System.Drawing.Point(445, 12)
        Me.OptYes.Name = "OptYes"
        Me.OptYes.Size = New System.Drawing.Size(43, 17)
        Me.OptYes.TabIndex = 1
        Me.OptYes.TabStop = True
        Me.OptYes.Text = "Yes"
        Me.OptYes.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(414, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Do you want to furnish the Challan Information at the time of Consolidation of fi" & _
    "le?"
        '
        'FrmReceiptno
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(570, 347)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmReceiptno"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Web-e-TDS Regular"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OptNo As System.Windows.Forms.RadioButton
    Friend WithEvents OptYes As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtReceipt As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents OptResNo As System.Windows.Forms.RadioButton
    Friend WithEvents OptResYes As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents OptcompanyNo As System.Windows.Forms.RadioButton
    Friend WithEvents OptcompanyYes As System.Windows.Forms.RadioButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents BtnProceed As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtBranchDivision As System.Windows.Forms.TextBox
    Friend WithEvents btnReceiptNo As System.Windows.Forms.Button
End Class
End Namespace
