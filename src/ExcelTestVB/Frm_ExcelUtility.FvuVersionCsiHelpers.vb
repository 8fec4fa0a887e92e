' Helper methods for the form. Two of them read settings from files beside the executable
' (Version.xml and DelayTime.txt), falling back to defaults. One finds a process window by its
' title. The rest read the form's spreadsheet. They share the form fields FormWizMode, Worksheet,
' CurrentSheet, PAN and TAN. CompareCompanyName and GetPAN_TAN both reassign CurrentSheet, so code
' that relies on CurrentSheet sees whichever sheet was selected last.
Imports DevExpress.Spreadsheet
Imports System.Xml

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns a fixed constant that has no link to the value GetFVUVersion reads from Version.xml.
    ''' </summary>
    Public Function GetOLDFVUVersion() As Double
        Return 2.181
    End Function
    Public Function GetFVUVersion() As String
        ' This default survives when the file is missing, empty, unparsable or has no FVUVersion
        ' element.
        Dim FVUVersion As String = "1.0.0"
        Try
            Dim CurrentFilePath As String = Application.StartupPath + "\Version.xml"
            Dim doc As New XmlDocument
            ' Load errors are swallowed here, which leaves doc empty, so the tag lookup below
            ' finds nothing and the default stands.
            Try
                If System.IO.File.Exists(CurrentFilePath) Then
                    Dim fi As New System.IO.FileInfo(CurrentFilePath)
                    If fi.Length > 0 Then
                        doc.Load(CurrentFilePath)
                    End If
                End If
            Catch ex As Exception

            End Try

            ' Only the text of the first FVUVersion element is used, wherever it sits in the XML.
            Dim xnList As XmlNodeList = doc.GetElementsByTagName("FVUVersion")
            If xnList.Count > 0 Then
                FVUVersion = xnList(0).InnerText
            End If

        Catch ex As Exception
            clipoc.ShowMessage("Exception while getting FVU Version " & ex.Message, "GET FVUVERSION", "GetFVUVersion")
        End Try
        Return FVUVersion
    End Function
    Public Function GetWindowHandleByTitle(ByVal wName As String) As IntPtr
        Dim Rtn As IntPtr = IntPtr.Zero
        ' The loop never stops early, so the last matching process wins. Contains is
        ' case-sensitive, processes whose title can't be read are skipped by the empty Catch, and
        ' IntPtr.Zero means no match.
        For Each p As Process In Process.GetProcesses
            Try
                If p.MainWindowTitle.Contains(wName) = True Then
                    Rtn = p.MainWindowHandle
                End If
                ' Every readable title is logged, whether it matched or not.
                clipoc.WriteToLogFile("Window title : " & p.MainWindowTitle.ToString, "APPLY MACRO CLICKED", "GetWindowHandleByTitle")
            Catch ex As Exception

            End Try
        Next
        Return Rtn
    End Function

    Public Function GetDelayTimeFromFile() As Long
        Try
            Dim DelayFilePath As String = Application.StartupPath + "\DelayTime.txt"
            Dim Delay As Long = 1

            If System.IO.File.Exists(DelayFilePath) Then
                ' The text is converted implicitly to Long; non-numeric content throws, and the
                ' Catch then shows a message and returns 1.
                Delay = System.IO.File.ReadAllText(DelayFilePath)
            End If

            Return Delay

        Catch ex As Exception
            clipoc.ShowMessage(ex, Name, "GetDelayTimeFromFile")
            Return 1
        End Try
    End Function

    Public Function IsneeddownloadCSI() As Boolean
        Dim GridRow As Integer
        ' Scans from row index 2 to 100 rows past the used range's last row. The first blank cell
        ' in column A ends the scan with False; reaching the end with no match also yields False.
        Dim TotalRows As Integer = Worksheet.GetDataRange().BottomRowIndex + 100
        ' FORMCD mode checks column index 11; every other mode checks index 12. The text is
        ' trimmed and upper-cased before comparing.
        If FormWizMode = "FORMCD" Then
            For GridRow = 2 To TotalRows
                If Worksheet.Cells(GridRow, 0).DisplayText = "" Then
                    Return False
                ElseIf Trim(Worksheet.Cells(GridRow, 11).DisplayText.ToString.ToUpper) = "CERTIFIED SATISFIED LOWER DEDUCTION" Then
                    Return True
                Else
                    IsneeddownloadCSI = False
                End If
            Next
        Else
            For GridRow = 2 To TotalRows
                If Worksheet.Cells(GridRow, 0).DisplayText = "" Then
                    Return False
                ElseIf Trim(Worksheet.Cells(GridRow, 12).DisplayText.ToString.ToUpper) = "CERTIFIED SATISFIED LOWER DEDUCTION" Then
                    Return True
                Else
                    IsneeddownloadCSI = False
                End If
            Next
        End If

    End Function
    Public Sub CompareCompanyName(ByVal TDSCSIFile As String)
        Dim FormWorkbook As IWorkbook = SpreadsheetControl1.Document
        If FormWizMode = "FORM16" Then
            CurrentSheet = FormWorkbook.Worksheets("Form 16")
        Else
            CurrentSheet = FormWorkbook.Worksheets("Form27")
        End If
        Dim CompName As String = UCase(CurrentSheet.Cells(2, 1).DisplayText.ToString)
        ' Only the first line is read, split into fields on "^".
        Dim reader As New System.IO.StreamReader(TDSCSIFile)
        Dim line As Object = Split(reader.ReadLine, "^", -1, CompareMethod.Text)
        reader.Close()
        reader.Dispose()
        ' Continues only when field 0 doesn't start with "<CSIID" and trimmed field 1 equals the
        ' upper-cased text of cell B1.
        If UCase(Strings.Left(line(0), 6)) <> UCase("<CSIID") Then
            If Trim(line(1)) = UCase(CurrentSheet.Cells(0, 1).DisplayText.ToString) Then
                If UBound(line) >= 2 Then
                    ' If field 2 differs from cell B3 and the user answers Yes, B3 is overwritten
                    ' with the CSI name inside a batch update.
                    If Trim(line(2)) <> Trim(CompName) Then
                        If MsgBox("Existing CSI file compay name is same as Form16/Form27 Compay name = " + Trim(CompName) + ".CSI company name is = " + Trim(line(2)) + vbNewLine +
                                  "Do you want to modify?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            DirectCast(FormWorkbook, DevExpress.Utils.IBatchUpdateable).BeginUpdate()
                            CurrentSheet.Cells(2, 1).SetValue(line(2))
                            DirectCast(FormWorkbook, DevExpress.Utils.IBatchUpdateable).EndUpdate()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads from Excel_WB, not the control's document. PAN comes from B16 via GetPANFromExcel, TAN
    ''' from B32, and both are upper-cased.
    ''' </summary>
    Private Sub GetPAN_TAN()
        If FormWizMode = "FORM16" Then
            CurrentSheet = Excel_WB.Worksheets("Form 16")
        Else
            CurrentSheet = Excel_WB.Worksheets("Form27")
        End If
        PAN = UCase(GetPANFromExcel(CurrentSheet.Cells(15, 1).Value.ToString))
        TAN = UCase(CurrentSheet.Cells(31, 1).Value.ToString)
    End Sub


End Class
End Namespace
