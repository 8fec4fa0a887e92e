' Builds the form's controls on construction, releases designer-held components on disposal, and
' declares the state fields that the class's other partial parts share.
Imports System.ComponentModel

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    Public Sub New()
        'Added to support the Visual Form Designer
        'Arrange controls on the form according to your setup in the designer.
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally ensures the base Dispose runs even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose, not during finalization, and
            ' only if a container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Dim blnPwroutsdeDB As Boolean = False
    Private dblAddValKey As Double = 0
    Private dblValue As Double = 0
    Private dicColumnIndex As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)()
    Private bgWorker As BackgroundWorker = New BackgroundWorker()
    Private lngTotalRows As Long = 0
    Private blnCancelled As Boolean = False
    Private intSelectedIndex As Integer = 0
    Private blnIsModified As Boolean = False
    Private blnIsSaved As Boolean = False
    Private strSurveyType As String = String.Empty
    Private strPhotoBack As String = ""
    Private blnLoaded As Boolean = False
    Private rowFirst As Integer = 3
    Private intLastColumn As Integer = 31
    Private blnIsCopied As Boolean = False
    Private strConnectionText As String = ""
    ''' <summary>
    ''' VB bounds are upper indices, so this holds 51 entries, indices 0 to 50.
    ''' </summary>
    Private strArrHeaders(50) As String
    ''' <summary>
    ''' This array and the next each hold 101 entries, indices 0 to 100.
    ''' </summary>
    Private AryFromCode(100) As String
    Private AryToNm(100) As String
    Dim dblMovedoutStartCount As Double = 0
    Dim dblMovedoutEndCount As Double = 0
    Dim IsCopied As Boolean = False
    Private intCounter As Integer
End Class
End Namespace
