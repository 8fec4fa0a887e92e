Option Explicit On

Imports System
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports Microsoft.Office
Imports WebControlCS
Imports MySql.Data.MySqlClient
Imports System.Collections.Generic
Imports System.Globalization
Imports DevExpress.Spreadsheet
Imports System.Drawing
Imports DevExpress.Utils
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraSpreadsheet.Model
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Export
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.ClipboardSource.SpreadsheetML

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form


#Region "//comment - Form Desiner Code"
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_ExcelUtility))
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader17 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader18 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerifyDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GenerateTextFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ValidateTextFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ADPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RecentFilesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearFilterMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchDeducteeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SpreadsheetControl1 = New DevExpress.XtraSpreadsheet.SpreadsheetControl()
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.cboChallan = New System.Windows.Forms.ComboBox()
        Me.pnlErrorList = New System.Windows.Forms.Panel()
        Me.LblClose = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LVErrorList = New System.Windows.Forms.ListView()
        Me.Serialno = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Sheetname = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Rowno = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Serial_Section = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Errorname = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CellColumnno = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SubItemIndexControl = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.BtnVerifyData = New System.Windows.Forms.Button()
        Me.btn_GenerateText = New System.Windows.Forms.Button()
        Me.btnADP = New System.Windows.Forms.Button()
        Me.btnReValidate = New System.Windows.Forms.Button()
        Me.btn_Save = New System.Windows.Forms.Button()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtPan = New System.Windows.Forms.TextBox()
        Me.BtnClearSearch = New System.Windows.Forms.Button()
        Me.BtnSearch = New System.Windows.Forms.Button()
        Me.cboChallanNo = New System.Windows.Forms.ComboBox()
        Me.rbochallanno = New System.Windows.Forms.RadioButton()
        Me.rdoPAN = New System.Windows.Forms.RadioButton()
        Me.cboDeductee = New System.Windows.Forms.ComboBox()
        Me.rdoNameofParty = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblQTR = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblFinYear = New System.Windows.Forms.Label()
        Me.lblAssessName = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.bwLiveUpdate = New System.ComponentModel.BackgroundWorker()
        Me.BkgdWrkrOfflineMode = New System.ComponentModel.BackgroundWorker()
        Me.Timer_OfflineMode = New System.Windows.Forms.Timer(Me.components)
        Me.savedailog = New System.Windows.Forms.SaveFileDialog()
        Me.savedailog2 = New System.Windows.Forms.OpenFileDialog()
        Me.BkgdworkerBlockCd = New System.ComponentModel.BackgroundWorker()
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.BtnCertificateDetail = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.pnlErrorList.SuspendLayout()
        Me.groupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.DisplayIndex = 0
        Me.ColumnHeader2.Text = "sno"
        Me.ColumnHeader2.Width = 40
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.DisplayIndex = 1
        Me.ColumnHeader3.Text = "Challan_Id"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader3.Width = 80
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.DisplayIndex = 2
        Me.ColumnHeader4.Text = "Deductee_id"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 0
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.DisplayIndex = 3
        Me.ColumnHeader5.Text = "Short_Name"
        Me.ColumnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader5.Width = 0
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.DisplayIndex = 4
        Me.ColumnHeader6.Text = "Fin_Year"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.DisplayIndex = 5
        Me.ColumnHeader7.Text = "QTR"
        Me.ColumnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.DisplayIndex = 6
        Me.ColumnHeader8.Text = "Row_Section"
        Me.ColumnHeader8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader8.Width = 80
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.DisplayIndex = 7
        Me.ColumnHeader9.Text = "CD_Name"
        Me.ColumnHeader9.Width = 0
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.DisplayIndex = 8
        Me.ColumnHeader10.Text = "Code"
        Me.ColumnHeader10.Width = 0
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.DisplayIndex = 9
        Me.ColumnHeader11.Text = "Rowno"
        Me.ColumnHeader11.Width = 85
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.DisplayIndex = 10
        Me.ColumnHeader12.Text = "challan_col"
        Me.ColumnHeader12.Width = 50
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.DisplayIndex = 11
        Me.ColumnHeader13.Text = "Cell_Type"
        Me.ColumnHeader13.Width = 0
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.DisplayIndex = 12
        Me.ColumnHeader14.Text = "Cell_Column"
        Me.ColumnHeader14.Width = 80
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.DisplayIndex = 13
        Me.ColumnHeader15.Text = "Cell_Row"
        Me.ColumnHeader15.Width = 80
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.DisplayIndex = 14
        Me.ColumnHeader16.Text = "Sheet_no"
        Me.ColumnHeader16.Width = 50
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.DisplayIndex = 15
        Me.ColumnHeader17.Text = "File_Name"
        Me.ColumnHeader17.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader17.Width = 0
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.DisplayIndex = 16
        Me.ColumnHeader18.Text = "Excel_Type"
        Me.ColumnHeader18.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader18.Width = 50
        '
        'Timer1
        '
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.FilterToolStripMenuItem, Me.SearchDeducteeToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1259, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerifyDataToolStripMenuItem, Me.GenerateTextFileToolStripMenuItem, Me.ValidateTextFileToolStripMenuItem, Me.ADPToolStripMenuItem, Me.SaveExcelToolStripMenuItem, Me.ToolStripSeparator1, Me.RecentFilesToolStripMenuItem1, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'VerifyDataToolStripMenuItem
        '
        Me.VerifyDataToolStripMenuItem.Image = Global.My.Resources.Resources.images2
        Me.VerifyDataToolStripMenuItem.Name = "VerifyDataToolStripMenuItem"
        Me.VerifyDataToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.VerifyDataToolStripMenuItem.Text = "Ve&rify Data"
        '
        'GenerateTextFileToolStripMenuItem
        '
        Me.GenerateTextFileToolStripMenuItem.Image = Global.My.Resources.Resources.textimg
        Me.GenerateTextFileToolStripMenuItem.Name = "GenerateTextFileToolStripMenuItem"
        Me.GenerateTextFileToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.GenerateTextFileToolStripMenuItem.Text = "&Generate Text File"
        '
        'ValidateTextFileToolStripMenuItem
        '
        Me.ValidateTextFileToolStripMenuItem.Image = Global.My.Resources.Resources.images4
        Me.ValidateTextFileToolStripMenuItem.Name = "ValidateTextFileToolStripMenuItem"
        Me.ValidateTextFileToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.ValidateTextFileToolStripMenuItem.Text = "&Validate Text File"
        '
        'ADPToolStripMenuItem
        '
        Me.ADPToolStripMenuItem.Image = Global.My.Resources.Resources.compare1
        Me.ADPToolStripMenuItem.Name = "ADPToolStripMenuItem"
        Me.ADPToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.ADPToolStripMenuItem.Text = "&ADP"
        '
        'SaveExcelToolStripMenuItem
        '
        Me.SaveExcelToolStripMenuItem.Image = Global.My.Resources.Resources.save
        Me.SaveExcelToolStripMenuItem.Name = "SaveExcelToolStripMenuItem"
        Me.SaveExcelToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.SaveExcelToolStripMenuItem.Text = "&Save Utility"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(161, 6)
        '
        'RecentFilesToolStripMenuItem1
        '
        Me.RecentFilesToolStripMenuItem1.Name = "RecentFilesToolStripMenuItem1"
        Me.RecentFilesToolStripMenuItem1.Size = New System.Drawing.Size(164, 22)
        Me.RecentFilesToolStripMenuItem1.Text = "Recent Files "
        Me.RecentFilesToolStripMenuItem1.Visible = False
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = Global.My.Resources.Resources.CloseButton
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'FilterToolStripMenuItem
        '
        Me.FilterToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilterMenuItem1, Me.ClearFilterMenuItem})
        Me.FilterToolStripMenuItem.Name = "FilterToolStripMenuItem"
        Me.FilterToolStripMenuItem.Size = New System.Drawing.Size(45, 20)
        Me.FilterToolStripMenuItem.Text = "Filter"
        '
        'FilterMenuItem1
        '
        Me.FilterMenuItem1.Image = Global.My.Resources.Resources.filter1
        Me.FilterMenuItem1.Name = "FilterMenuItem1"
        Me.FilterMenuItem1.Size = New System.Drawing.Size(130, 22)
        Me.FilterMenuItem1.Text = "Filter"
        '
        'ClearFilterMenuItem
        '
        Me.ClearFilterMenuItem.Image = Global.My.Resources.Resources.Filterclear
        Me.ClearFilterMenuItem.Name = "ClearFilterMenuItem"
        Me.ClearFilterMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.ClearFilterMenuItem.Text = "Clear Filter"
        '
        'SearchDeducteeToolStripMenuItem
        '
        Me.SearchDeducteeToolStripMenuItem.Name = "SearchDeducteeToolStripMenuItem"
        Me.SearchDeducteeToolStripMenuItem.Size = New System.Drawing.Size(107, 20)
        Me.SearchDeducteeToolStripMenuItem.Text = "Search Deductee"
        Me.SearchDeducteeToolStripMenuItem.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SpreadsheetControl1)
        Me.Panel1.Controls.Add(Me.groupBox2)
        Me.Panel1.Controls.Add(Me.groupBox1)
        Me.Panel1.Location = New System.Drawing.Point(0, 27)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1250, 572)
        Me.Panel1.TabIndex = 2
        '
        'SpreadsheetControl1
        '
        Me.SpreadsheetControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpreadsheetControl1.Location = New System.Drawing.Point(0, 86)
        Me.SpreadsheetControl1.Name = "SpreadsheetControl1"
        Me.SpreadsheetControl1.Options.Culture = New System.Globalization.CultureInfo("en-IN")
        Me.SpreadsheetControl1.Options.HorizontalScrollbar.Visibility = DevExpress.XtraSpreadsheet.SpreadsheetScrollbarVisibility.Visible
        Me.SpreadsheetControl1.Options.Import.Csv.Encoding = CType(resources.GetObject("SpreadsheetControl1.Options.Import.Csv.Encoding"), System.Text.Encoding)
        Me.SpreadsheetControl1.Options.Import.Txt.Encoding = CType(resources.GetObject("SpreadsheetControl1.Options.Import.Txt.Encoding"), System.Text.Encoding)
        Me.SpreadsheetControl1.Options.VerticalScrollbar.Visibility = DevExpress.XtraSpreadsheet.SpreadsheetScrollbarVisibility.Visible
        Me.SpreadsheetControl1.Size = New System.Drawing.Size(1250, 250)
        Me.SpreadsheetControl1.TabIndex = 402
        Me.SpreadsheetControl1.Text = "SpreadsheetControl1"
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.BtnCertificateDetail)
        Me.groupBox2.Controls.Add(Me.cboChallan)
        Me.groupBox2.Controls.Add(Me.pnlErrorList)
        Me.groupBox2.Controls.Add(Me.BtnVerifyData)
        Me.groupBox2.Controls.Add(Me.btn_GenerateText)
        Me.groupBox2.Controls.Add(Me.btnADP)
        Me.groupBox2.Controls.Add(Me.btnReValidate)
        Me.groupBox2.Controls.Add(Me.btn_Save)
        Me.groupBox2.Controls.Add(Me.btn_close)
        Me.groupBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.groupBox2.Location = New System.Drawing.Point(0, 336)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(1250, 236)
        Me.groupBox2.TabIndex = 401
        Me.groupBox2.TabStop = False
        '
        'cboChallan
        '
        Me.cboChallan.FormattingEnabled = True
        Me.cboChallan.Location = New System.Drawing.Point(1084, 193)
        Me.cboChallan.Name = "cboChallan"
        Me.cboChallan.Size = New System.Drawing.Size(109, 21)
        Me.cboChallan.TabIndex = 414
        Me.cboChallan.Visible = False
        '
        'pnlErrorList
        '
        Me.pnlErrorList.Controls.Add(Me.LblClose)
        Me.pnlErrorList.Controls.Add(Me.Label2)
        Me.pnlErrorList.Controls.Add(Me.LVErrorList)
        Me.pnlErrorList.Location = New System.Drawing.Point(9, 43)
        Me.pnlErrorList.Name = "pnlErrorList"
        Me.pnlErrorList.Size = New System.Drawing.Size(1008, 174)
        Me.pnlErrorList.TabIndex = 413
        '
        'LblClose
        '
        Me.LblClose.AutoSize = True
        Me.LblClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblClose.Image = Global.My.Resources.Resources.CANCEL1
        Me.LblClose.Location = New System.Drawing.Point(962, 3)
        Me.LblClose.Name = "LblClose"
        Me.LblClose.Size = New System.Drawing.Size(24, 18)
        Me.LblClose.TabIndex = 415
        Me.LblClose.Text = " "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(10, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(253, 15)
        Me.Label2.TabIndex = 414
        Me.Label2.Text = "Please Find Below Errors  On Verify Data"
        '
        'LVErrorList
        '
        Me.LVErrorList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Serialno, Me.Sheetname, Me.Rowno, Me.Serial_Section, Me.Errorname, Me.CellColumnno, Me.SubItemIndexControl})
        Me.LVErrorList.FullRowSelect = True
        Me.LVErrorList.GridLines = True
        Me.LVErrorList.Location = New System.Drawing.Point(5, 21)
        Me.LVErrorList.Name = "LVErrorList"
        Me.LVErrorList.Size = New System.Drawing.Size(986, 150)
        Me.LVErrorList.TabIndex = 413
        Me.LVErrorList.UseCompatibleStateImageBehavior = False
        Me.LVErrorList.View = System.Windows.Forms.View.Details
        '
        'Serialno
        '
        Me.Serialno.Text = "ID"
        '
        'Sheetname
        '
        Me.Sheetname.Text = "Sheet Name"
        Me.Sheetname.Width = 200
        '
        'Rowno
        '
        Me.Rowno.Text = "Row No"
        Me.Rowno.Width = 100
        '
        'Serial_Section
        '
        Me.Serial_Section.Text = "Row Section"
        Me.Serial_Section.Width = 120
        '
        'Errorname
        '
        Me.Errorname.Text = "Error"
        Me.Errorname.Width = 450
        '
        'CellColumnno
        '
        Me.CellColumnno.Text = "Column No"
        Me.CellColumnno.Width = 0
        '
        'SubItemIndexControl
        '
        Me.SubItemIndexControl.Text = "SubItemIndexControl"
        Me.SubItemIndexControl.Width = 0
        '
        'BtnVerifyData
        '
        Me.BtnVerifyData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnVerifyData.Image = Global.My.Resources.Resources.images2
        Me.BtnVerifyData.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnVerifyData.Location = New System.Drawing.Point(243, 6)
        Me.BtnVerifyData.Name = "BtnVerifyData"
        Me.BtnVerifyData.Size = New System.Drawing.Size(133, 28)
        Me.BtnVerifyData.TabIndex = 410
        Me.BtnVerifyData.Text = "Ve&rify Data"
        Me.BtnVerifyData.UseVisualStyleBackColor = True
        '
        'btn_GenerateText
        '
        Me.btn_GenerateText.BackColor = System.Drawing.Color.Transparent
        Me.btn_GenerateText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_GenerateText.Image = Global.My.Resources.Resources.textimg
        Me.btn_GenerateText.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_GenerateText.Location = New System.Drawing.Point(375, 6)
        Me.btn_GenerateText.Name = "btn_GenerateText"
        Me.btn_GenerateText.Size = New System.Drawing.Size(133, 28)
        Me.btn_GenerateText.TabIndex = 409
        Me.btn_GenerateText.Text = "&Generate Text "
        Me.btn_GenerateText.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_GenerateText.UseVisualStyleBackColor = False
        '
        'btnADP
        '
        Me.btnADP.BackColor = System.Drawing.Color.Transparent
        Me.btnADP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnADP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnADP.Image = Global.My.Resources.Resources.compare1
        Me.btnADP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnADP.Location = New System.Drawing.Point(644, 6)
        Me.btnADP.Name = "btnADP"
        Me.btnADP.Size = New System.Drawing.Size(133, 28)
        Me.btnADP.TabIndex = 407
        Me.btnADP.Text = "ADP and PDF"
        Me.btnADP.UseVisualStyleBackColor = False
        '
        'btnReValidate
        '
        Me.btnReValidate.BackColor = System.Drawing.Color.Transparent
        Me.btnReValidate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReValidate.Image = Global.My.Resources.Resources.images4
        Me.btnReValidate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnReValidate.Location = New System.Drawing.Point(510, 6)
        Me.btnReValidate.Name = "btnReValidate"
        Me.btnReValidate.Size = New System.Drawing.Size(133, 28)
        Me.btnReValidate.TabIndex = 406
        Me.btnReValidate.Text = "ReValidation "
        Me.btnReValidate.UseVisualStyleBackColor = False
        '
        'btn_Save
        '
        Me.btn_Save.BackColor = System.Drawing.Color.Transparent
        Me.btn_Save.Enabled = False
        Me.btn_Save.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Save.Image = Global.My.Resources.Resources.save
        Me.btn_Save.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Save.Location = New System.Drawing.Point(777, 6)
        Me.btn_Save.Name = "btn_Save"
        Me.btn_Save.Size = New System.Drawing.Size(133, 28)
        Me.btn_Save.TabIndex = 377
        Me.btn_Save.Text = "&Save"
        Me.btn_Save.UseVisualStyleBackColor = False
        '
        'btn_close
        '
        Me.btn_close.BackColor = System.Drawing.Color.Transparent
        Me.btn_close.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_close.Image = Global.My.Resources.Resources.CloseButton
        Me.btn_close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_close.Location = New System.Drawing.Point(1069, 6)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(133, 28)
        Me.btn_close.TabIndex = 389
        Me.btn_close.Text = "Exit "
        Me.btn_close.UseVisualStyleBackColor = False
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.GroupBox3)
        Me.groupBox1.Controls.Add(Me.Label6)
        Me.groupBox1.Controls.Add(Me.Label4)
        Me.groupBox1.Controls.Add(Me.Label5)
        Me.groupBox1.Controls.Add(Me.lblQTR)
        Me.groupBox1.Controls.Add(Me.Label3)
        Me.groupBox1.Controls.Add(Me.lblFinYear)
        Me.groupBox1.Controls.Add(Me.lblAssessName)
        Me.groupBox1.Controls.Add(Me.Label1)
        Me.groupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.groupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupBox1.Location = New System.Drawing.Point(0, 0)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(1250, 86)
        Me.groupBox1.TabIndex = 400
        Me.groupBox1.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtPan)
        Me.GroupBox3.Controls.Add(Me.BtnClearSearch)
        Me.GroupBox3.Controls.Add(Me.BtnSearch)
        Me.GroupBox3.Controls.Add(Me.cboChallanNo)
        Me.GroupBox3.Controls.Add(Me.rbochallanno)
        Me.GroupBox3.Controls.Add(Me.rdoPAN)
        Me.GroupBox3.Controls.Add(Me.cboDeductee)
        Me.GroupBox3.Controls.Add(Me.rdoNameofParty)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(574, 19)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(665, 61)
        Me.GroupBox3.TabIndex = 391
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Search Deductee"
        '
        'txtPan
        '
        Me.txtPan.Location = New System.Drawing.Point(442, 12)
        Me.txtPan.Name = "txtPan"
        Me.txtPan.Size = New System.Drawing.Size(100, 20)
        Me.txtPan.TabIndex = 417
        '
        'BtnClearSearch
        '
        Me.BtnClearSearch.BackColor = System.Drawing.Color.Transparent
        Me.BtnClearSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnClearSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnClearSearch.Location = New System.Drawing.Point(548, 35)
        Me.BtnClearSearch.Name = "BtnClearSearch"
        Me.BtnClearSearch.Size = New System.Drawing.Size(117, 24)
        Me.BtnClearSearch.TabIndex = 416
        Me.BtnClearSearch.Text = "Clear Search"
        Me.BtnClearSearch.UseVisualStyleBackColor = False
        '
        'BtnSearch
        '
        Me.BtnSearch.BackColor = System.Drawing.Color.Transparent
        Me.BtnSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSearch.Image = Global.My.Resources.Resources.Zoom_16x16
        Me.BtnSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSearch.Location = New System.Drawing.Point(548, 11)
        Me.BtnSearch.Name = "BtnSearch"
        Me.BtnSearch.Size = New System.Drawing.Size(117, 24)
        Me.BtnSearch.TabIndex = 415
        Me.BtnSearch.Text = "&Search"
        Me.BtnSearch.UseVisualStyleBackColor = False
        '
        'cboChallanNo
        '
        Me.cboChallanNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboChallanNo.FormattingEnabled = True
        Me.cboChallanNo.Location = New System.Drawing.Point(235, 36)
        Me.cboChallanNo.Name = "cboChallanNo"
        Me.cboChallanNo.Size = New System.Drawing.Size(132, 21)
        Me.cboChallanNo.Sorted = True
        Me.cboChallanNo.TabIndex = 17
        '
        'rbochallanno
        '
        Me.rbochallanno.AutoSize = True
        Me.rbochallanno.Location = New System.Drawing.Point(8, 39)
        Me.rbochallanno.Name = "rbochallanno"
        Me.rbochallanno.Size = New System.Drawing.Size(228, 17)
        Me.rbochallanno.TabIndex = 16
        Me.rbochallanno.TabStop = True
        Me.rbochallanno.Text = "Search by BSR Code/Challan Serial No"
        Me.rbochallanno.UseVisualStyleBackColor = True
        '
        'rdoPAN
        '
        Me.rdoPAN.AutoSize = True
        Me.rdoPAN.Location = New System.Drawing.Point(368, 14)
        Me.rdoPAN.Name = "rdoPAN"
        Me.rdoPAN.Size = New System.Drawing.Size(74, 17)
        Me.rdoPAN.TabIndex = 14
        Me.rdoPAN.TabStop = True
        Me.rdoPAN.Text = "Search By"
        Me.rdoPAN.UseVisualStyleBackColor = True
        '
        'cboDeductee
        '
        Me.cboDeductee.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDeductee.FormattingEnabled = True
        Me.cboDeductee.Location = New System.Drawing.Point(235, 13)
        Me.cboDeductee.Name = "cboDeductee"
        Me.cboDeductee.Size = New System.Drawing.Size(131, 21)
        Me.cboDeductee.Sorted = True
        Me.cboDeductee.TabIndex = 12
        '
        'rdoNameofParty
        '
        Me.rdoNameofParty.AutoSize = True
        Me.rdoNameofParty.Location = New System.Drawing.Point(6, 15)
        Me.rdoNameofParty.Name = "rdoNameofParty"
        Me.rdoNameofParty.Size = New System.Drawing.Size(131, 17)
        Me.rdoNameofParty.TabIndex = 11
        Me.rdoNameofParty.TabStop = True
        Me.rdoNameofParty.Text = "Search By Name /PAN"
        Me.rdoNameofParty.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.MenuText
        Me.Label6.Location = New System.Drawing.Point(378, 53)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 16)
        Me.Label6.TabIndex = 390
        Me.Label6.Text = "FIN."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.MenuText
        Me.Label4.Location = New System.Drawing.Point(276, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 389
        Me.Label4.Text = "FINANCIAL YEAR"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.MenuText
        Me.Label5.Location = New System.Drawing.Point(515, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(0, 16)
        Me.Label5.TabIndex = 388
        '
        'lblQTR
        '
        Me.lblQTR.AutoSize = True
        Me.lblQTR.BackColor = System.Drawing.Color.Transparent
        Me.lblQTR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQTR.ForeColor = System.Drawing.SystemColors.MenuText
        Me.lblQTR.Location = New System.Drawing.Point(436, 53)
        Me.lblQTR.Name = "lblQTR"
        Me.lblQTR.Size = New System.Drawing.Size(67, 16)
        Me.lblQTR.TabIndex = 387
        Me.lblQTR.Text = "QUARTER"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.MenuText
        Me.Label3.Location = New System.Drawing.Point(6, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(156, 18)
        Me.Label3.TabIndex = 385
        Me.Label3.Text = "ASSESSEE NAME:"
        '
        'lblFinYear
        '
        Me.lblFinYear.AutoSize = True
        Me.lblFinYear.BackColor = System.Drawing.Color.Transparent
        Me.lblFinYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFinYear.ForeColor = System.Drawing.SystemColors.MenuText
        Me.lblFinYear.Location = New System.Drawing.Point(182, 53)
        Me.lblFinYear.Name = "lblFinYear"
        Me.lblFinYear.Size = New System.Drawing.Size(0, 16)
        Me.lblFinYear.TabIndex = 379
        '
        'lblAssessName
        '
        Me.lblAssessName.AutoSize = True
        Me.lblAssessName.BackColor = System.Drawing.Color.Transparent
        Me.lblAssessName.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssessName.ForeColor = System.Drawing.SystemColors.MenuText
        Me.lblAssessName.Location = New System.Drawing.Point(182, 12)
        Me.lblAssessName.Name = "lblAssessName"
        Me.lblAssessName.Size = New System.Drawing.Size(0, 18)
        Me.lblAssessName.TabIndex = 378
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.MenuText
        Me.Label1.Location = New System.Drawing.Point(3, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 16)
        Me.Label1.TabIndex = 383
        Me.Label1.Text = " TAN Number    : "
        '
        'Timer2
        '
        '
        'bwLiveUpdate
        '
        '
        'BkgdWrkrOfflineMode
        '
        '
        'Timer_OfflineMode
        '
        '
        'savedailog2
        '
        Me.savedailog2.FileName = "OpenFileDialog1"
        '
        'BkgdworkerBlockCd
        '
        '
        'Timer3
        '
        '
        'Timer4
        '
        '
        'BtnCertificateDetail
        '
        Me.BtnCertificateDetail.Image = Global.My.Resources.Resources.download
        Me.BtnCertificateDetail.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCertificateDetail.Location = New System.Drawing.Point(900, 6)
        Me.BtnCertificateDetail.Name = "BtnCertificateDetail"
        Me.BtnCertificateDetail.Size = New System.Drawing.Size(171, 28)
        Me.BtnCertificateDetail.TabIndex = 415
        Me.BtnCertificateDetail.Text = "Download Certificate No"
        Me.BtnCertificateDetail.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnCertificateDetail.UseVisualStyleBackColor = True
        '
        'Frm_ExcelUtility
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(1259, 581)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Frm_ExcelUtility"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_ExcelUtility"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.groupBox2.ResumeLayout(False)
        Me.pnlErrorList.ResumeLayout(False)
        Me.pnlErrorList.PerformLayout()
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


#End Region

End Class
End Namespace
