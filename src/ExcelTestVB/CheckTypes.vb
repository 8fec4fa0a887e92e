' Types the main form's checks, uploads and downloads use: the rows they read, their messages, the
' registration and the shared values they compare.
Imports DevExpress.Spreadsheet

Namespace ExcelTestVB

''' <summary>One TDS adjustment entry (CalculateAdjustedAmount).</summary>
Public Structure TDSAdjustment
    Public Acknowledgement As String
    Public AdjustedAmount As Double
End Structure

''' <summary>One row of the salary-head sheet, each field the cell's display text (InitlizeSalaryTDS).</summary>
Public Structure SalaryTypeTDS
    Public SalaryTypeName As String
    Public GroupType As String
    Public Description As String
    Public Remark As String
    Public RemarkTransl As String
    Public OpeBal As String
    Public Addition As String
    Public Deduction As String
    Public Abatments As String
    Public ContEmployer As String
    Public Pension As String
    Public Baremee As String
    Public InsuranceGroup As String
    Public Cessie As String
    Public Punishment As String
    Public AdaptionBareme As String
    Public ActualBareminFlag As String
    Public Holidays As String
    Public Bonus As String
    Public NoBonus As String
    Public AgeUnder As String
    Public AgeOver As String
    Public AgeRange2263 As String
    Public AgeRange1821 As String
    Public Position As String
    Public Bonus8PercentFlag As String
End Structure

''' <summary>One row of the Annexure V sheet, each field the cell's display text (Split_PAN).</summary>
Public Structure Annexure_V_Type
    Public Annexure_V_Order_No As String
    Public Annexure_V_PAN As String
    Public Annexure_V_No As String
    Public Annexure_V_Emp_Ref_No As String
    Public Annexure_V_Emp_Title As String
    Public Annexure_V_Emp_Fname As String
    Public Annexure_V_Emp_Lname As String
    Public Annexure_V_DOB As String
    Public Annexure_V_Father_Name As String
    Public Annexure_V_Proof_of_Address As String
    Public Annexure_V_Address1 As String
    Public Annexure_V_Address2 As String
    Public Annexure_V_City_Town_District As String
    Public Annexure_V_State As String
    Public Annexure_V_Pincode As String
    Public Annexure_V_Phone_No As String
    Public Annexure_V_Email As String
    Public Annexure_V_Flat_Door_Block As String
    Public Annexure_V_Road_Street_Lane As String
    Public Annexure_V_Area_Location As String
    Public Annexure_V_Header_Code As String
    Public Annexure_V_Code1 As String
    Public Annexure_V_Code2 As String
    Public Annexure_V_Code3 As String
    Public Annexure_V_Code4 As String
    Public Annexure_V_Code5 As String
    Public Annexure_V_Section_192_Salary_Total As String
    Public Annexure_V_Section_192_TDS As String
    Public Annexure_V_Section_192_Surcharge As String
    Public Annexure_V_Section_192_Cess As String
    Public Annexure_V_Certificatenumber_204 As String
    Public Annexure_V_Date_Deduction_Made_192 As String
    Public Annexure_V_Section_194A_banks_etc As String
    Public Annexure_V_Section_194A_Deposit As String
    Public Annexure_V_Section_194A_Interest_Payment As String
    Public Annexure_V_Section_194A_TDS As String
    Public Annexure_V_Section_194A_Surcharge As String
    Public Annexure_V_Section_194A_Cess As String
    Public Annexure_V_Date_Deduction_Made_194A As String
    Public Annexure_V_Section_194B_Prizes As String
    Public Annexure_V_Section_194B_TDS As String
    Public Annexure_V_Section_194B_Eductional_Scholarship As String
    Public Annexure_V_Date_Deduction_Made_194B As String
    Public Annexure_V_Section_94C_Transporters As String
    Public Annexure_V_Section_194C_TDS As String
    Public Annexure_V_Section_194D_TDS As String
    Public Annexure_V_Date_Deduction_Made_194C As String
    Public Annexure_V_Certificate_Number_195 As String
    Public Annexure_V_Section_195_Payment_to_NonResident As String
    Public Annexure_V_Section_195_TDS As String
    Public Annexure_V_Section_195_Surcharge As String
    Public Annexure_V_Section_195_Cess As String
    Public Annexure_V_Date_Deduction_Made_195 As String
    Public Annexure_V_Section_196_Payments_to_Non_Indian As String
    Public Annexure_V_Section_196_TDS As String
    Public Annexure_V_Section_196_Surcharge As String
    Public Annexure_V_Section_196_Cess As String
    Public Annexure_V_Date_Deduction_Made_196 As String
    Public Annexure_V_D As String
End Structure

End Namespace

Namespace ExcelTestVB

''' <summary>The company the program works for; nothing loads it, so it stays empty.</summary>
Public NotInheritable Class DataCollection
    Public NotInheritable Class CompanyInfo
        Public Shared RegistrationType As String = ""
    End Class
End Class

''' <summary>Messages of the purpose-code check, named by their entries.</summary>
Public Enum E_LanguageEntryName
    MSG_GRID_DATE_LESS_MAY_2015
    MSG_GRID_USE_PURPOSE
    MSG_GRID_DATE_ARRERS_SEP_2016
End Enum

''' <summary>The message of an entry: the entry's name.</summary>
Public NotInheritable Class LanguageHelper
    Public Shared Function LangVal(ByVal entry As E_LanguageEntryName) As String
        Return entry.ToString()
    End Function
End Class

End Namespace

Namespace ExcelTestVB

''' <summary>Messages and log lines of the version and window look-ups.</summary>
Public NotInheritable Class clipoc
    Public Shared Sub ShowMessage(ByVal message As Object, ByVal title As Object, ByVal procedure As String)
        LogFile.ShowLog(message, title, procedure)
        MsgBox(If(TypeOf message Is Exception, DirectCast(message, Exception).Message, CStr(message)), MsgBoxStyle.OkOnly, CStr(title))
    End Sub

    Public Shared Sub WriteToLogFile(ByVal message As Object, ByVal title As String, ByVal procedure As String)
        LogFile.ShowLog(message, title, procedure)
    End Sub
End Class

''' <summary>The quarter of the cash-book checks, compared as a year; nothing sets it.</summary>
Public NotInheritable Class cls_Excel
    Public Shared crctQtr As String = "0"
End Class

End Namespace

Namespace ExcelTestVB
''' <summary>The sheets of the annexure workbook, by kind.</summary>
Partial Public NotInheritable Class clsExcel
    Public Enum enumExcelSheetName
        AnnexureV
    End Enum
End Class
End Namespace

Namespace ExcelTestVB

''' <summary>The dealer's registration: the program is not registered and knows no e-mail, id or
''' folder.</summary>
Public NotInheritable Class CommonRegistration
    Public Shared RegisteredEmail As String = ""

    Public Shared ReadOnly Property IsRegistered As Boolean
        Get
            Return False
        End Get
    End Property

    Public Shared Function getEmail(ByVal dealerId As String) As String
        Return ""
    End Function

    Public Shared Function GetEmailByPrefix(ByVal prefix As String, ByVal dealerId As String) As String
        Return ""
    End Function

    Public Shared Function getDealerbtnid(ByVal dealerId As String) As String
        Return ""
    End Function

    Public Shared Function GetUserPath(ByVal dealerId As String) As String
        Return ""
    End Function
End Class

''' <summary>The program's globals (Globals_Renamed is the same module under the name an upgrade gave it).</summary>
Public NotInheritable Class Globals_Renamed
    ''' <summary>The workbook the program was started with.</summary>
    Public Shared ReadOnly Property FirstOpenedFile As String
        Get
            Return CommonClass.Filename
        End Get
    End Property

    Public Shared BASEAPPLICATION As String = ""
    Public Shared BlnRegNoAIN As String = ""
End Class

Public NotInheritable Class Globals
    Public Shared ReadOnly Property FirstOpenedFile As String
        Get
            Return Globals_Renamed.FirstOpenedFile
        End Get
    End Property
End Class

End Namespace

''' <summary>The location screen the download timer reads its centre from, and whose input button
''' ES2013 (A/Module1) turns off; the program makes no window of it.</summary>
Partial Public NotInheritable Class Form1
    Public Shared ReadOnly cmbCenter As New ComboBox With {.Name = "cmbCenter"}
    Public Shared ReadOnly InputData As New Button With {.Name = "InputData"}
End Class

Namespace ExcelTestVB

''' <summary>The spreadsheet as the imprest upload works on it: the workbook, and the
''' sheet it shows, which the upload sets.</summary>
Public NotInheritable Class SpreadsheetView
    Private ReadOnly control As DevExpress.XtraSpreadsheet.SpreadsheetControl

    Public Sub New(ByVal control As DevExpress.XtraSpreadsheet.SpreadsheetControl)
        Me.control = control
    End Sub

    Public ReadOnly Property Workbook As IWorkbook
        Get
            Return control.Document
        End Get
    End Property

    Public Property ActiveWorksheet As Worksheet
        Get
            Return control.Document.Worksheets.ActiveWorksheet
        End Get
        Set(value As Worksheet)
            control.Document.Worksheets.ActiveWorksheet = value
        End Set
    End Property
End Class

End Namespace

Namespace ExcelTestVB

''' <summary>One row of the 28A sheet, each field the cell's display text or a total of them (Prepare_28AJSONInfo).</summary>
Public Structure JSONInfo28A
    Public PStatus As String
    Public PYear As String
    Public PMonth As String
    Public NIotype As String
    Public DODMDO As String
    Public NTDSLNo As String
    Public NTTCHSec192bd As String
    Public NTTCHSec193 As String
    Public NTTCHSec194 As String
    Public NTTCHSuchotherthan192b193194 As String
    Public NTTCHSum1 As String
    Public NTTCHSum2 As String
    Public NSEC192VC As String
    Public NTDEDSec192 As String
    Public NSEC2DVIA As String
    Public NSEC2DVIB As String
    Public NSEC2DVIC As String
    Public NSEC2DVID As String
    Public NSEC2DVIE As String
    Public NSEC2DVIF As String
    Public NSEC2 As String
    Public NSEC2D0 As String
    Public NSEC2DIA As String
    Public NSEC2DIB As String
    Public NSEC2D As String
    Public NSEC10A As String
    Public NSEC10AVIA As String
    Public NSEC10AVIB As String
    Public NSEC10AVIC As String
    Public NSEC10AVID As String
    Public NSEC10AVIE As String
    Public NSEC10AVIF As String
    Public NSEC10AVIG As String
    Public NSEC10AVIH As String
    Public NSEC10AVII As String
    Public NSEC10AVIJ As String
    Public NSEC10AVIK As String
    Public NSEC10AVIL As String
    Public NSEC10AVIM As String
    Public NSEC10AVIN As String
    Public NSEC10AVI As String
    Public NSEC10AVII2 As String
    Public NSEC10AA As String
    Public NSEC10MON As String
    Public NSEC10ROY As String
    Public NSEC10FAAU As String
    Public NSEC10FARR As String
    Public NSEC10FAA8 As String
    Public NSEC10FAA1 As String
    Public NSEC10FAA2 As String
    Public NSEC10FAA3 As String
    Public NSEC10FAA4 As String
    Public NSEC10FAA5 As String
    Public NSEC10FAA6 As String
    Public NSEC10FAA7 As String
    Public NSEC10FAA8A As String
    Public NSEC10FAB As String
    Public NSEC10FAC As String
    Public NSEC10FAD As String
    Public NSEC10FAE As String
    Public NSEC10FAF As String
    Public NSEC10FAG As String
    Public NSEC10FAH As String
    Public NSEC10FAI As String
    Public NSEC10FA As String
    Public NSEC10FB As String
    Public NSEC10ADMISSABLE As String
    Public NSEC89YRMO As String
    Public NSEC89PLSCF As String
    Public CSEC89PC As String
    Public NSEC89HC As String
    Public NSEC89OTHC As String
    Public NSEC892AUDIT As String
    Public NSEC892P As String
    Public NSEC2PCA As String
    Public NSECAYRON As String
    Public NSECAH As String
    Public NSEC88YRMO As String
    Public NSEC88MP As String
    Public NSEC88MA As String
    Public NSEC88MCPA As String
    Public NSEC88PFPS As String
    Public NSEC88NOA As String
    Public NSEC88C As String
    Public NSEC882AUDIT As String
    Public NTTAXDISCHARGED As String
    Public NSECTWOE3I As String
    Public NSECTWOE3IA As String
    Public NSECTWOE3IB As String
    Public NSECTWOE3IC As String
    Public NSECTWOE3ID As String
    Public NSECTWOE3IE As String
    Public NSECTWOE3IF As String
    Public CSEC17 As String
End Structure

End Namespace

Namespace ExcelTestVB

''' <summary>The e-payment code and counts the challan 281 check writes into its header sheet;
''' nothing sets them.</summary>
Public NotInheritable Class PublicClass180
    Public Shared EPaymentCode180 As String = ""
    Public Shared Form26_IACD_2009_2014 As Double
    Public Shared Form26_SRADCA_2009_2014 As Double
End Class

End Namespace

Namespace ExcelTestVB

''' <summary>Whether a return too large to check at once may be checked by the 24Q and deductee
''' checks: the approval is not given.</summary>
Public NotInheritable Class cls_Export_Data_To_Bulk
    Public Shared Function Fun_Check_V2_Data(ByVal assesseeName As String, ByVal quarterDigit As String, ByVal financialYear As String, ByVal rowCount As Integer) As Boolean
        Return False
    End Function
End Class

End Namespace
