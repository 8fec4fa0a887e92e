Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.IO
Imports unvell.ReoGrid
Imports unvell.ReoGrid.IO.OpenXML.Schema
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Commands
Imports System.Web
Imports DevExpress.Office.History

Namespace A
Partial Module modGeneral

    ''' <summary>
    ''' Read by GetT0A5Setting to pick the default when no file exists, and to decide whether a
    ''' stored "_No_Setting" value is replaced.
    ''' </summary>
    Public blnSettingEnabled As Boolean

    Public Function GetT0A5Setting(ByVal vFolderPath As String) As String
        Dim PNo As String
        Dim vFile As String
        vFile = ""


        ' No separator is added, so vFolderPath must already end with one.
        vFile = vFolderPath & "T0A5.txt"

        Try


            If File.Exists(vFile) Then
                Dim vReader As New StreamReader(vFile)
                ' Only the first line counts; an empty file yields Nothing, which Trim turns into
                ' "".
                PNo = vReader.ReadLine
                vReader.Close()
                vReader.Dispose()
                If blnSettingEnabled = True Then
                    ' The comparison happens before trimming, so surrounding spaces stop the
                    ' match.
                    If PNo = "_No_Setting" Then
                        PNo = "change_this"
                        File.Delete(vFile)
                        Dim oFile1 As StreamWriter
                        oFile1 = New StreamWriter(vFile)
                        oFile1.WriteLine(PNo)
                        oFile1.Close()
                    End If

                End If

            Else
                If blnSettingEnabled = True Then
                    ' The missing file is not created here; only the returned value changes.
                    PNo = "change_this"
                Else
                    PNo = "_No_Setting"
                End If
            End If
            ' If an I/O error is thrown, this is skipped and the caller receives Nothing.
            GetT0A5Setting = Trim(PNo)

        Catch ex As Exception

        End Try
    End Function

    Private Function CreateOutlookObject() As Object
        On Error Resume Next
        ' When Outlook cannot be created, the error is suppressed and Nothing is returned.
        CreateOutlookObject = CreateObject("Outlook.Application", "")
    End Function

    Public Sub ApplySetting(ByVal vTarget As Object, ByVal vValue As Integer)
    End Sub

End Module
End Namespace
