Namespace ExcelTestVB
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_SearchDeductee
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
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ChallanSrNo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SrNo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Pan = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Party = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AmtPaymentCredit = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DatePaymentCredit = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AmtDeducted = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LVDeducteeIndex = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.rdoNameofParty = New System.Windows.Forms.RadioButton()
        Me.rdoPAN = New System.Windows.Forms.RadioButton()
        Me.rbochallanno = New System.Windows.Forms.RadioButton()
        Me.cboDeductee = New System.Windows.Forms.ComboBox()
        Me.cboChallan = New System.Windows.Forms.ComboBox()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ListView1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 127)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(887, 343)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Visible = False
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ChallanSrNo, Me.SrNo, Me.Pan, Me.Party, Me.AmtPaymentCredit, Me.DatePaymentCredit, Me.AmtDeducted, Me.LVDeducteeIndex})
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(6, 19)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(867, 318)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 0
        '
        'ChallanSrNo
        '
        Me.ChallanSrNo.Text = "Challan No."
        Me.ChallanSrNo.Width = 77
        '
        'SrNo
        '
        Me.SrNo.Text = "Sr. No."
        Me.SrNo.Width = 100
        '
        'Pan
        '
        Me.Pan.Text = "Pan No."
        Me.Pan.Width = 100
        '
        'Party
        '
        Me.Party.Text = "Name of Party"
        Me.Party.Width = 182
        '
        'AmtPaymentCredit
        '
        Me.AmtPaymentCredit.Text = "Amount Paid/Credited"
        Me.AmtPaymentCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AmtPaymentCredit.Width = 125
        '
        'DatePaymentCredit
        '
        Me.DatePaymentCredit.Text = "Date of Payment"
        Me.DatePaymentCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.DatePaymentCredit.Width = 130
        '
        'AmtDeducted
        '
        Me.AmtDeducted.Text = "Amount of Tax Deducted"
        Me.AmtDeducted.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AmtDeducted.Width = 145
        '
        'LVDeducteeIndex
        '
        Me.LVDeducteeIndex.Text = "Hide Index"
        Me.LVDeducteeIndex.Width = 0
        '
        'rdoNameofParty
        '
        Me.rdoNameofParty.AutoSize = True
        Me.rdoNameofParty.Location = New System.Drawing.Point(18, 99)
        Me.rdoNameofParty.Name = "rdoNameofParty"
        Me.rdoNameofParty.Size = New System.Drawing.Size(115, 17)
        Me.rdoNameofParty.TabIndex = 5
        Me.rdoNameofParty.TabStop = True
        Me.rdoNameofParty.Text = "Name of Deductee"
        Me.rdoNameofParty.UseVisualStyleBackColor = True
        '
        'rdoPAN
        '
        Me.rdoPAN.AutoSize = True
        Me.rdoPAN.Location = New System.Drawing.Point(326, 101)
        Me.rdoPAN.Name = "rdoPAN"
        Me.rdoPAN.Size = New System.Drawing.Size(47, 17)
        Me.rdoPAN.TabIndex = 6
        Me.rdoPAN.TabStop = True
        Me.rdoPAN.Text = "PAN"
        Me.rdoPAN.UseVisualStyleBackColor = True
        '
        'rbochallanno
        '
        Me.rbochallanno.AutoSize = True
        Me.rbochallanno.Location = New System.Drawing.Point(531, 102)
        Me.rbochallanno.Name = "rbochallanno"
        Me.rbochallanno.Size = New System.Drawing.Size(77, 17)
        Me.rbochallanno.TabIndex = 9
        Me.rbochallanno.TabStop = True
        Me.rbochallanno.Text = "Challan No."
        Me.rbochallanno.UseVisualStyleBackColor = True
        '
        'cboDeductee
        '
        Me.cboDeductee.FormattingEnabled = True
        Me.cboDeductee.Location = New System.Drawing.Point(139, 100)
        Me.cboDeductee.Name = "cboDeductee"
        Me.cboDeductee.Size = New System.Drawing.Size(169, 21)
        Me.cboDeductee.TabIndex = 10
        '
        'cboChallan
        '
        Me.cboChallan.FormattingEnabled = True
        Me.cboChallan.Location = New System.Drawing.Point(615, 99)
        Me.cboChallan.Name = "cboChallan"
        Me.cboChallan.Size = New System.Drawing.Size(109, 21)
        Me.cboChallan.TabIndex = 11
        '
        'cmdSearch
        '
        Me.cmdSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSearch.Image = Global.My.Resources.Resources.Zoom_16x16
        Me.cmdSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSearch.Location = New System.Drawing.Point(730, 99)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(112, 24)
        Me.cmdSearch.TabIndex = 411
        Me.cmdSearch.Text = " Search"
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(353, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(148, 22)
        Me.Label1.TabIndex = 412
        Me.Label1.Text = "Search Deductee"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(379, 101)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(122, 20)
        Me.TextBox1.TabIndex = 413
        '
        'frm_SearchDeductee
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(902, 533)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.cboChallan)
        Me.Controls.Add(Me.cboDeductee)
        Me.Controls.Add(Me.rbochallanno)
        Me.Controls.Add(Me.rdoPAN)
        Me.Controls.Add(Me.rdoNameofParty)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.Name = "frm_SearchDeductee"
        Me.Text = "Search Deductee"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents rdoNameofParty As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPAN As System.Windows.Forms.RadioButton
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ChallanSrNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents SrNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents Pan As System.Windows.Forms.ColumnHeader
    Friend WithEvents Party As System.Windows.Forms.ColumnHeader
    Friend WithEvents AmtPaymentCredit As System.Windows.Forms.ColumnHeader
    Friend WithEvents DatePaymentCredit As System.Windows.Forms.ColumnHeader
    Friend WithEvents AmtDeducted As System.Windows.Forms.ColumnHeader
    Friend WithEvents LVDeducteeIndex As System.Windows.Forms.ColumnHeader
    Friend WithEvents rbochallanno As System.Windows.Forms.RadioButton
    Friend WithEvents cboDeductee As System.Windows.Forms.ComboBox
    Friend WithEvents cboChallan As System.Windows.Forms.ComboBox
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
End Class
End Namespace
