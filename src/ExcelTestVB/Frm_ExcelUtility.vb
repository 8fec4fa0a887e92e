' Holds the state of a Windows Forms form: its buttons, labels, combo boxes, radio buttons, text
' box, timers, background workers and file dialogs, plus many private fields. Those fields hold
' challan and deductee cursor arrays, DataTables, counters and numbered string slots. Controls are
' declared WithEvents so handler methods can bind to their events with Handles clauses, while the
' plain Dim fields carry state between whatever methods read and write them. Every field starts at
' its type's default (False, 0 or Nothing) until assigned, so arrays, dictionaries and tables must
' be created before use. Three Win32 imports let the form find a top-level window by class or
' title, show it with SW_SHOWNORMAL and bring it to the foreground.
Imports System.Data.OleDb
Imports RegistrationCommn.C_Registration
Imports System.Data
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Tile
Imports DevExpress.Demos
Imports System.Drawing
Imports System.Runtime.InteropServices

Namespace ExcelTestVB
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets Handles clauses attach handlers to these controls. Assigning another
    ''' instance to one of these fields detaches the handlers from the old control and attaches them
    ''' to the new one.
    ''' </summary>
    Friend WithEvents btnReValidate As System.Windows.Forms.Button
    Friend WithEvents btn_Save As System.Windows.Forms.Button
    Friend WithEvents btn_close As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblQTR As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblFinYear As System.Windows.Forms.Label
    Friend WithEvents lblAssessName As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboChallan As System.Windows.Forms.ComboBox
    Friend WithEvents SearchDeducteeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents cboDeductee As ComboBox
    Friend WithEvents rdoNameofParty As RadioButton
    Friend WithEvents rdoPAN As RadioButton
    Friend WithEvents cboChallanNo As ComboBox
    Friend WithEvents rbochallanno As RadioButton
    Friend WithEvents BtnSearch As Button
    Friend WithEvents BtnClearSearch As Button
    Friend WithEvents txtPan As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread and only while Enabled is True, so its
    ''' handler may touch controls directly. A slow handler also freezes the form until it returns.
    ''' </summary>
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    ''' <summary>
    ''' DoWork of a BackgroundWorker runs on a thread-pool thread, so it must not touch controls.
    ''' ProgressChanged and RunWorkerCompleted return to the UI thread when RunWorkerAsync was
    ''' called from it. Calling RunWorkerAsync again while IsBusy is True throws
    ''' InvalidOperationException.
    ''' </summary>
    Friend WithEvents bwLiveUpdate As System.ComponentModel.BackgroundWorker
    Friend WithEvents BkgdWrkrOfflineMode As System.ComponentModel.BackgroundWorker
    Friend WithEvents Timer_OfflineMode As System.Windows.Forms.Timer
    ''' <summary>
    ''' The names look alike, but savedailog is a SaveFileDialog and savedailog2 is an
    ''' OpenFileDialog. Check which one a caller needs before reusing either.
    ''' </summary>
    Friend WithEvents savedailog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents savedailog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents BkgdworkerBlockCd As System.ComponentModel.BackgroundWorker
    Friend WithEvents Timer3 As Timer
    Friend WithEvents Timer4 As Timer
    Friend WithEvents BtnCertificateDetail As Button

    ''' <summary>
    ''' Win32 SW_SHOWNORMAL (1) is passed as nCmdShow to ShowWindow. It activates the window and
    ''' restores it to its normal size and position if it is minimized or maximized. The Short
    ''' widens to Integer implicitly.
    ''' </summary>
    Public Const SW_SHOWNORMAL As Short = 1

    ''''For Live Server Updation
    Dim IsChange As Boolean
    ''' <summary>
    ''' These are Doubles, not Integers, so they can hold fractions. Whole numbers stay exact only
    ''' up to 2^53 (9,007,199,254,740,992).
    ''' </summary>
    Dim OnlineDatagrid As Double
    Dim LanDatagridview As Double
    ''' <summary>
    ''' Stays Nothing until a New Dictionary is assigned. Until then any Add, ContainsKey or indexer
    ''' call throws NullReferenceException. Once created, reading a missing key through the indexer
    ''' throws KeyNotFoundException.
    ''' </summary>
    Dim RecentlyUsedFiles As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Unlike the WithEvents workers above, this worker is a plain Dim field, so Handles clauses
    ''' cannot bind to it. Its DoWork and RunWorkerCompleted handlers have to be attached with
    ''' AddHandler after it is created.
    ''' </summary>
    Dim BkgdWorkerLiveUpd As System.ComponentModel.BackgroundWorker
    Dim blnIsTxtGenerated As Boolean
    ''' <summary>
    ''' This flag is typed String, not Boolean, so tests on it are string comparisons and it starts
    ''' as Nothing.
    ''' </summary>
    Dim flagofline As String
    Dim FinYrUpd As Long
    Dim Chellantextonline As Boolean
    Dim Errplacecount As Integer
    Dim Ofllinemsgflag As Boolean
    ''''Below variables are used for the REgular Excel
    Dim IsChangeInRow As Boolean
    Dim intCurrentRow As Double
    Dim intCurrentColumn As Double
    Dim blnIsValidationCompleted As Boolean
    Dim PrevFilepath As String
    Dim savefilepath As String
    Dim intNoOfFields As Integer
    Dim serialnumber As Double
    Dim flagconflictonline As Boolean
#Region "Variables Declaration - Region"

    ''' <summary>
    ''' Arrays declared without bounds stay Nothing until ReDim creates them. Indexing or calling
    ''' UBound before that throws. ReDim Preserve grows an array and keeps its existing elements,
    ''' but it can change only the last dimension.
    ''' </summary>
    Dim arrChallanCursor() As FormatStructs.structChallanAddCursor
    Dim arrDeducteeCursor() As FormatStructs.structDeducteeInfoCursor
    Dim arr26QPaymentCursor() As FormatStructs.struct26QPaymentCursor
    Dim arrMasterTdsRateCursor() As FormatStructs.structMasterTdsRateCursor
    Dim structMasterTdsRate As FormatStructs.structMasterTdsRateCursor
    Dim arrTallyValidationRateCursor() As FormatStructs.structTallyValidationRateCursor

    Dim intLastColNumForSheet As Integer
    Dim intcountContainerCursor As Integer
    Dim IsChallanExist As Boolean
    ''' <summary>
    ''' Despite its int prefix, this holds a DialogResult enum value, which defaults to
    ''' DialogResult.None (0) until a dialog result is stored.
    ''' </summary>
    Dim intConfirmation As DialogResult
    ''' <summary>
    ''' This DataTable field is Nothing until a table is assigned, so reading Rows or Columns before
    ''' that throws NullReferenceException.
    ''' </summary>
    Dim dTblExcel As System.Data.DataTable

    Dim drChallanRowFilePath() As System.Data.DataRow
    Dim drChallanRowFileTypePath() As System.Data.DataRow
    Dim dtChallanMaster As System.Data.DataTable
    Dim dTblOnlineChallanExcel As System.Data.DataTable
    Dim dTblMasterTdsRate As System.Data.DataTable

    Dim strMsg As String
    Dim dRatherowcount26Q As Double
    Dim dtTallyValidationRate As System.Data.DataTable

    Dim dblDiff As Double
    Dim blnDependentValidation As Boolean
    Dim blnChallandiffgeneratedFile As Boolean
    Dim SerialNoCnt As Double

    Dim strdiffFilepath As String
    Dim strDirectFile As String
    Dim strDirectFilePath As String
    Dim strMissingRowno As String
    Dim strMissRowno As String
    ''' <summary>
    ''' These string arrays are Nothing until assigned. String.Split, for example, returns at least
    ''' one element, even for an input with no separator.
    ''' </summary>
    Dim strArrFilePathStartUp() As String
    Dim arrConsolidatedArray() As String
    Dim strArrSheetNames() As String

    ''' <summary>
    ''' These Double counters add 1 exactly: 0 + 1 + 1 + 1 gives 3.0 with no rounding, well below
    ''' the 2^53 limit. Converting one to Integer rounds any fraction to the nearest even value, so
    ''' CInt(2.5) gives 2.
    ''' </summary>
    Dim countSR As Double
    Dim TDSFVYCount As Double
    Dim TDSBVCount As Double
    Dim TDSFVYBVCount As Double

#End Region
#Region "Field Declaration - Region"

    Dim strColRName As String
    Dim strSheetName As String
    Dim strSheetName1 As String
    Dim strAddressNoColRef As String
    Dim FGeneralPayColRef As String
    Dim GeneralPayCntColRef As String
    Dim strMailid As String
    Dim CerType As String
    Dim CNo As String
    Dim FileName As String
    Dim DedPayChNo As String
    Dim cashg As String
    Dim strDeduteeName As String
    Dim ChlNo As String
    Dim StrChlnNo24Parm As String
    Dim strContainerName As String
    Dim strContainerCUAN As String
    Dim strSalAddressNo As String
    Dim strTimeCol As String
    Dim strUAN As String
    Dim strdeducteRowno As String
    Dim strvalmsg As String
    Dim strConsolidatedFilepath As String
    Dim strSerialno As String
    Dim strGSTr As String
    Dim strColRNameGrd As String
    Dim strSelectBox As String
    Dim strTDSColumn As String
    Dim typ As String
    Dim strTDSColumnTemp As String
    Dim PanCol As String
    ''' <summary>
    ''' Boolsave is typed String, not Boolean. Assigning True to it stores the text "True", and
    ''' comparing it against a Boolean goes through an implicit conversion.
    ''' </summary>
    Dim Boolsave As String
    Dim strChlColumn As String
    Dim SearchField As String
    Dim PanDetailArray As String
    Dim StrDeducteeMsg As String
    ''' <summary>
    ''' The strField numbered series runs from 037 to 177, one String per field position. Each is
    ''' Nothing until assigned, so code that takes Length or calls methods on one must assign it
    ''' first.
    ''' </summary>
    Dim strField037 As String
    Dim strField038 As String
    Dim strField039 As String
    Dim strField040 As String
    Dim strField041 As String
    Dim strField042 As String
    Dim strField043 As String
    Dim strField044 As String
    Dim strField045 As String
    Dim strField046 As String
    Dim strField047 As String
    Dim strField048 As String
    Dim strField049 As String
    Dim strField050 As String
    Dim strField051 As String
    Dim strField052 As String
    Dim strField053 As String
    Dim strField054 As String
    Dim strField055 As String
    Dim strField056 As String
    Dim strField057 As String
    Dim strField058 As String
    Dim strField059 As String
    Dim strField060 As String
    Dim strField061 As String
    Dim strField062 As String
    Dim strField063 As String
    Dim strField064 As String
    Dim strField065 As String
    Dim strField066 As String
    Dim strField067 As String
    Dim strField068 As String
    Dim strField069 As String
    Dim strField070 As String
    Dim strField071 As String
    Dim strField072 As String
    Dim strField073 As String
    Dim strField074 As String
    Dim strField075 As String
    Dim strField076 As String
    Dim strField077 As String
    Dim strField078 As String
    Dim strField079 As String
    Dim strField080 As String
    Dim strField081 As String
    Dim strField082 As String
    Dim strField083 As String
    Dim strField084 As String
    Dim strField085 As String
    Dim strField086 As String
    Dim strField087 As String
    Dim strField088 As String
    Dim strField089 As String
    Dim strField090 As String
    Dim strField091 As String
    Dim strField092 As String
    Dim strField093 As String
    Dim strField094 As String
    Dim strField095 As String
    Dim strField096 As String
    Dim strField097 As String
    Dim strField098 As String
    Dim strField099 As String
    Dim strField100 As String
    Dim strField101 As String
    Dim strField102 As String
    Dim strField103 As String
    Dim strField104 As String
    Dim strField105 As String
    Dim strField106 As String
    Dim strField107 As String
    Dim strField108 As String
    Dim strField109 As String
    Dim strField110 As String
    Dim strField111 As String
    Dim strField112 As String
    Dim strField113 As String
    Dim strField114 As String
    Dim strField115 As String
    Dim strField116 As String
    Dim strField117 As String
    Dim strField118 As String
    Dim strField119 As String
    Dim strField120 As String
    Dim strField121 As String
    Dim strField122 As String
    Dim strField123 As String
    Dim strField124 As String
    Dim strField125 As String
    Dim strField126 As String
    Dim strField127 As String
    Dim strField128 As String
    Dim strField129 As String
    Dim strField130 As String
    Dim strField131 As String
    Dim strField132 As String
    Dim strField133 As String
    Dim strField134 As String
    Dim strField135 As String
    Dim strField136 As String
    Dim strField137 As String
    Dim strField138 As String
    Dim strField139 As String
    Dim strField140 As String
    Dim strField141 As String
    Dim strField142 As String
    Dim strField143 As String
    Dim strField144 As String
    Dim strField145 As String
    Dim strField146 As String
    Dim strField147 As String
    Dim strField148 As String
    Dim strField149 As String
    Dim strField150 As String
    Dim strField151 As String
    Dim strField152 As String
    Dim strField153 As String
    Dim strField154 As String
    Dim strField155 As String
    Dim strField156 As String
    Dim strField157 As String
    Dim strField158 As String
    Dim strField159 As String
    Dim strField160 As String
    Dim strField161 As String
    Dim strField162 As String
    Dim strField163 As String
    Dim strField164 As String
    Dim strField165 As String
    Dim strField166 As String
    Dim strField167 As String
    Dim strField168 As String
    Dim strField169 As String
    Dim strField170 As String
    Dim strField171 As String
    Dim strField172 As String
    Dim strField173 As String
    Dim strField174 As String
    Dim strField175 As String
    Dim strField176 As String
    Dim strField177 As String
    ''' <summary>
    ''' This Boolean sits between the strField and strEntry series and starts as False.
    ''' </summary>
    Dim blnFieldFlag As Boolean
    ''' <summary>
    ''' The strEntry numbered series runs from 001 to 079, separate from the strField series. Each
    ''' slot is Nothing until a value is stored.
    ''' </summary>
    Dim strEntry001 As String
    Dim strEntry002 As String
    Dim strEntry003 As String
    Dim strEntry004 As String
    Dim strEntry005 As String
    Dim strEntry006 As String
    Dim strEntry007 As String
    Dim strEntry008 As String
    Dim strEntry009 As String
    Dim strEntry010 As String
    Dim strEntry011 As String
    Dim strEntry012 As String
    Dim strEntry013 As String
    Dim strEntry014 As String
    Dim strEntry015 As String
    Dim strEntry016 As String
    Dim strEntry017 As String
    Dim strEntry018 As String
    Dim strEntry019 As String
    Dim strEntry020 As String
    Dim strEntry021 As String
    Dim strEntry022 As String
    Dim strEntry023 As String
    Dim strEntry024 As String
    Dim strEntry025 As String
    Dim strEntry026 As String
    Dim strEntry027 As String
    Dim strEntry028 As String
    Dim strEntry029 As String
    Dim strEntry030 As String
    Dim strEntry031 As String
    Dim strEntry032 As String
    Dim strEntry033 As String
    Dim strEntry034 As String
    Dim strEntry035 As String
    Dim strEntry036 As String
    Dim strEntry037 As String
    Dim strEntry038 As String
    Dim strEntry039 As String
    Dim strEntry040 As String
    Dim strEntry041 As String
    Dim strEntry042 As String
    Dim strEntry043 As String
    Dim strEntry044 As String
    Dim strEntry045 As String
    Dim strEntry046 As String
    Dim strEntry047 As String
    Dim strEntry048 As String
    Dim strEntry049 As String
    Dim strEntry050 As String
    Dim strEntry051 As String
    Dim strEntry052 As String
    Dim strEntry053 As String
    Dim strEntry054 As String
    Dim strEntry055 As String
    Dim strEntry056 As String
    Dim strEntry057 As String
    Dim strEntry058 As String
    Dim strEntry059 As String
    Dim strEntry060 As String
    Dim strEntry061 As String
    Dim strEntry062 As String
    Dim strEntry063 As String
    Dim strEntry064 As String
    Dim strEntry065 As String
    Dim strEntry066 As String
    Dim strEntry067 As String
    Dim strEntry068 As String
    Dim strEntry069 As String
    Dim strEntry070 As String
    Dim strEntry071 As String
    Dim strEntry072 As String
    Dim strEntry073 As String
    Dim strEntry074 As String
    Dim strEntry075 As String
    Dim strEntry076 As String
    Dim strEntry077 As String
    Dim strEntry078 As String
    Dim strEntry079 As String

#End Region

    ''' <summary>
    ''' Declare binds to user32 at first call. SetForegroundWindow returns nonzero when Windows
    ''' moved the window to the foreground and zero otherwise. Windows may refuse the request when
    ''' the calling process is not itself in the foreground.
    ''' </summary>
    Public Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As IntPtr) As Integer
    ''' <summary>
    ''' ShowWindow returns nonzero if the window was visible before the call and zero if it was
    ''' hidden, so the result is not a success flag. It is usually given SW_SHOWNORMAL before
    ''' SetForegroundWindow, so a minimized window is restored before it is activated.
    ''' </summary>
    Public Declare Function ShowWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal nCmdShow As Integer) As Integer

    ''' <summary>
    ''' With CharSet.Unicode, the runtime binds to the wide-character export of FindWindow. Passing
    ''' Nothing for either argument lets any class or any title match. IntPtr.Zero comes back when
    ''' no top-level window matches, and handing that to ShowWindow or SetForegroundWindow does
    ''' nothing useful. Shared lets callers use it without a form instance.
    ''' </summary>
    <DllImport("USER32.DLL", EntryPoint:="FindWindow", CharSet:=CharSet.Unicode)> _
    Public Shared Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function

End Class
End Namespace
