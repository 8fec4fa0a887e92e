' Downloads web content through the WinInet API and pulls tokens out of it for a Windows Forms
' caller. Init opens a session handle kept in mlInternet. ReadUrl uses that handle to stream a URL
' into msHTML or into a file, and ParseHTML then scans msHTML, so the calls must run in that
' order. Each step reports progress through SetStatus, which writes to an optional status control
' and pumps the message loop. API failures become readable text in msLastError through CheckError
' and TranslateErrorCode, and Term closes the session.
Option Strict Off
Option Explicit On 

Imports Microsoft.VisualBasic.Compatibility
Namespace ExcelTestVB
Public Class CNetGet
	
	Dim mvGetCopy As Object
	Dim mvSendCopy As Object
	
	''' <summary>
	''' InternetOpen returns zero on failure, so Init tests the session handle against this value.
	''' </summary>
	Const INVALID_HANDLE_VALUE As Short = 0
	''' <summary>
	''' Passed to InternetOpenUrl so that the request can reuse an existing connection.
	''' </summary>
	Const INTERNET_FLAG_EXISTING_CONNECT As Integer = &H20000000
	Const INTERNET_FLAG_RELOAD As Integer = &H80000000
	Const sHTMLDelimiters As String = """>?#"
	Const sINET_ERROR As String = ""
	
	''' <summary>
	''' Session handle from InternetOpen, or zero when opening failed. ReadUrl reads it and Term
	''' closes it.
	''' </summary>
	Dim mlInternet As Integer
	Dim mbInit As Boolean
	''' <summary>
	''' Handle of the URL being read, closed after each successful ReadUrl.
	''' </summary>
	Dim mlPingConnection As Integer
	''' <summary>
	''' Text of the last URL read into memory, used by ParseHTML and GetRawHTML. ReadUrl clears it
	''' only when the URL opens.
	''' </summary>
	Dim msHTML As String
	Dim msLastError As String
	Dim msResponseInfo As String
	Dim moStatusWindow As Object
	Dim msUserAgent As String
	
	Public IsUpdate As Boolean
	
	Public iVisitNo As Short
	
	Private mdXPosPercent As Double
	Private mdYPosPercent As Double
	Private mWaitCount As Integer
	
	Private Declare Function InternetOpen Lib "wininet.dll"  Alias "InternetOpenA"(ByVal sAgent As String, ByVal lAccessType As Integer, ByVal sProxyName As String, ByVal sProxyBypass As String, ByVal lFlags As Integer) As Integer
	Private Declare Function InternetCloseHandle Lib "wininet.dll" (ByVal hInet As Integer) As Short
	Private Declare Function InternetOpenUrl Lib "wininet.dll"  Alias "InternetOpenUrlA"(ByVal hInternetSession As Integer, ByVal sUrl As String, ByVal sHeaders As String, ByVal lHeadersLength As Integer, ByVal lFlags As Integer, ByVal lContext As Integer) As Integer
	Private Declare Function InternetReadFile Lib "wininet.dll" (ByVal hFile As Integer, ByVal sBuffer As String, ByVal lNumBytesToRead As Integer, ByRef lNumberOfBytesRead As Integer) As Short
	
	
	''' <summary>
	''' Turns the Win32 error left by the last API call into text in msLastError. A zero code leaves
	''' the previous message in place.
	''' </summary>
	Public Sub CheckError()
		
		Dim lErrorNum As Integer
		lErrorNum = Err.LastDllError
		If lErrorNum > 0 Then
			msLastError = TranslateErrorCode(lErrorNum)
		End If
		
	End Sub
	
	''' <summary>
	''' Opens a fresh WinInet session after closing any previous one through Term and clearing
	''' per-request state. When no agent is passed, the assembly name is sent as the user agent.
	''' mbInit is True only when InternetOpen returned a non-zero handle, and exceptions are
	''' swallowed.
	''' </summary>
	Public Sub Init(Optional ByRef vInUserAgent As Object = Nothing)
		
		Try
			
			If IsNothing(vInUserAgent) Then
				msUserAgent = My.Application.Info.AssemblyName
			Else
				msUserAgent = vInUserAgent
			End If
			
			Term()
			mlPingConnection = 0
			msHTML = ""
			msLastError = ""
			msResponseInfo = ""
			
			' use registry configuration
			mlInternet = InternetOpen(msUserAgent, 0, vbNullString, vbNullString, 0)
			mbInit = (mlInternet <> INVALID_HANDLE_VALUE)
			
		Catch ex As Exception
			
		End Try
		
	End Sub
	
	''' <summary>
	''' Adds each distinct, non-empty string that follows sToken in msHTML, up to the first
	''' delimiter character, to colItems, keyed by itself. Returns True whenever msHTML is longer
	''' than sToken, even if nothing matched, and False otherwise or on an exception.
	''' </summary>
	Public Function ParseHTML(ByVal sToken As String, ByRef colItems As Collection, Optional ByVal vDelimiter As Object = Nothing) As Boolean
		
		Try
			
			Dim iPos As Integer
			Dim iOffset As Short
			Dim sDelimiters As String
			Dim sData As String
			Dim iIsDelimiter As Short
			
			Cursor.Current = Cursors.WaitCursor
			
			SetStatus(DOING)
			
			If Len(msHTML) > Len(sToken) Then
				
				If IsNothing(vDelimiter) Then
					' By default the delimiters are the whitespace characters. A caller may pass
					' its own set of characters as a string.
					sDelimiters = cTAB & cCR & cLF & cSpaceMark
				Else
					sDelimiters = vDelimiter
				End If
				
				'       find the first occurance of the token
				iPos = InStr(1, msHTML, sToken, CompareMethod.Text)
				
				' Example: with msHTML "href=abc def" and token "href=", the match at 1 moves iPos
				' to 6. The scan stops at the space with iOffset 4, so sData becomes "abc" and the
				' next search starts at 10.
				Do While iPos
					
					iOffset = 0
					
					'       move down past token...
					iPos = iPos + Len(sToken)
					
					'       step down through string until a delimiter is found
					Do
						' Past the end of msHTML, Mid returns an empty string, and InStr with an
						' empty search string returns 1, so the scan also stops at the end of the
						' text.
						iIsDelimiter = InStr(1, sDelimiters, Mid(msHTML, iPos + iOffset, 1), CompareMethod.Text)
						iOffset = iOffset + 1
					Loop While iIsDelimiter = 0
					
					'       grab portion of string between iPos and the delimiter
					sData = StripNonText(Mid(msHTML, iPos, iOffset - 1))
					
					' Collection keys ignore case, so values that differ only in case are added
					' once. The Contains check avoids the duplicate-key error that Add would
					' raise.
					If Len(sData) > 0 AndAlso Not colItems.Contains(sData) Then
						
						'           add to collection
						colItems.Add(sData, sData, , )
						
					End If
					
					'       find the next occurance of the token
					iPos = InStr(iPos + iOffset, msHTML, sToken, CompareMethod.Text)
					
				Loop 
				
				ParseHTML = True
				
			End If
			
			SetStatus(DONE)
			
			Cursor.Current = Cursors.Default
			
		Catch ex As Exception
			
			Cursor.Current = Cursors.Default
			
		End Try
		
	End Function
	
	''' <summary>
	''' Downloads sUrl in 2048-character chunks over the session opened by Init. When vFileName is
	''' given, the chunks go to that file and msHTML stays empty; otherwise they are appended to
	''' msHTML. Returns True when the URL opened, even if reading stopped on an error. On an
	''' exception, the message goes to msLastError and the file is closed.
	''' </summary>
	Public Function ReadUrl(ByVal sUrl As String, Optional ByRef vFileName As Object = Nothing) As Boolean

		Dim sBuffer As Compatibility.VB6.FixedLengthString = New Compatibility.VB6.FixedLengthString(2048)
		Dim lTotalBytesRead, lBytesRead As Integer
		Dim bContinue As Boolean
		Dim bWriteFile As Boolean
		Dim iFile As Short
		Dim statMsg As String
		
		Try
			
			Cursor.Current = Cursors.WaitCursor
			
			statMsg = CL_SKP1 + sUrl
			SetStatus(statMsg)
			
			If Not IsNothing(vFileName) Then
				'Setup our file for writing
				iFile = FreeFile()
				
				' File.Delete does nothing when the file is absent, so the output always starts
				' from an empty file.
				System.IO.File.Delete(CStr(vFileName))
				FileOpen(iFile, vFileName, OpenMode.Binary)
				
				bWriteFile = True
			End If
			
			'Create a connection to the URL that we have supplied in sURL
			mlPingConnection = InternetOpenUrl(mlInternet, sUrl, vbNullString, 0, INTERNET_FLAG_EXISTING_CONNECT, 0)
			
			'If the connection is ok, mlPingConnection will be non-zero
			If mlPingConnection Then
				
				msHTML = ""
				bContinue = True
				
				Do While bContinue
					
					sBuffer.Value = ""
					' A False result ends the loop after this pass and records the API error,
					' while lBytesRead still decides whether anything is stored.
					bContinue = InternetReadFile(mlPingConnection, sBuffer.Value, Len(sBuffer.Value), lBytesRead)
					
					If Not bContinue Then
						CheckError()
					End If
					
					lTotalBytesRead = lTotalBytesRead + lBytesRead
					statMsg = CL_SKP2 & lTotalBytesRead & CL_SKP3
					SetStatus(statMsg)
					
					' Zero bytes read marks the end of the data and also stops the loop.
					If lBytesRead Then
						
						If bWriteFile Then
							
							' Only the first lBytesRead characters hold data, because the rest of
							' the fixed buffer is padding.
							FilePut(iFile, Left(sBuffer.Value, lBytesRead))
							
						Else
							
							msHTML = msHTML & Left(sBuffer.Value, lBytesRead)
							
						End If
						
					Else
						
						bContinue = False
						
					End If
					
				Loop 
				
				InternetCloseHandle(mlPingConnection)
				
				If bWriteFile Then
					FileClose()
				End If
				
				ReadUrl = True
				
			Else
				
				' The URL failed to open, so the error is recorded and the file created above is
				' closed, which leaves it empty.
				CheckError()
				
				If bWriteFile Then
					FileClose(iFile)
				End If
				
			End If
			
			SetStatus(DONE)
			
			Cursor.Current = Cursors.Default
			
		Catch ex As Exception
			
			msLastError = ex.Message.ToString
			If bWriteFile Then
				FileClose(iFile)
			End If
			Cursor.Current = Cursors.Default
			
		End Try
		
	End Function
	
	''' <summary>
	''' Shows a message on the optional status control through late binding. It then runs DoEvents
	''' so the form repaints during the blocking download loop. Any error is ignored.
	''' </summary>
	Private Sub SetStatus(ByRef vInStatusMsg As String)
		
		Try
			
			If Not moStatusWindow Is Nothing Then
				moStatusWindow.Text = vInStatusMsg
			End If
			System.Windows.Forms.Application.DoEvents()
			
		Catch ex As Exception
			
		End Try
		
	End Sub
	
	''' <summary>
	''' Returns sText without characters whose codes are 9 through 13, such as tab, line feed and
	''' carriage return; for example, "a" tab "b" yields "ab". Empty input yields Nothing, which Len
	''' in ParseHTML counts as zero.
	''' </summary>
	Private Function StripNonText(ByVal sText As String) As String
		
		Try
			
			Dim iPos As Short
			
			Dim iChar As Short
			Dim sTextData As String
			For iPos = 1 To Len(sText)
				
				iChar = Asc(Mid(sText, iPos, 1))
				
				If Not (iChar >= 9 And iChar <= 13) Then
					sTextData = sTextData & Chr(iChar)
				End If
				
			Next iPos
			
			StripNonText = sTextData
			
		Catch ex As Exception
			
		End Try
		
	End Function
	
	''' <summary>
	''' Closes the session handle, clearing mbInit on success and recording the API error otherwise.
	''' Init calls it before opening a new session.
	''' </summary>
	Public Sub Term()
		
		Try
			
			If InternetCloseHandle(mlInternet) Then
				mbInit = False
				SetStatus(DONE)
			Else
				CheckError()
			End If
			
		Catch ex As Exception
			
		End Try
		
	End Sub
	
	''' <summary>
	''' Maps WinInet error codes 12001 to 12031 and 12036 to messages. Any other code, including
	''' other Win32 errors, gives the unrecognized text.
	''' </summary>
	Public Function TranslateErrorCode(ByVal lErrorCode As Integer) As String
		
		Select Case lErrorCode
			
			Case 12001
				TranslateErrorCode = "No more handles could be generated at this time."
			Case 12002
				TranslateErrorCode = "The request has timed out."
			Case 12003
				TranslateErrorCode = "An extended error was returned from the server. This is usually a string value supplied by the server. Retrieve this string by calling InternetGetLastResponseInfo."
			Case 12004
				TranslateErrorCode = "An internal error has occurred."
			Case 12005
				TranslateErrorCode = "The URL is invalid."
			Case 12006
				TranslateErrorCode = "The URL scheme could not be recognized, or is not supported. (e.g. HTML:/...)"
			Case 12007
				TranslateErrorCode = "The server name could not be resolved."
			Case 12008
				TranslateErrorCode = "The requested protocol could not be located."
			Case 12009
				TranslateErrorCode = "A request to InternetQueryOption or InternetSetOption specified an invalid option value."
			Case 12010
				TranslateErrorCode = "The length of an option supplied to InternetQueryOption or InternetSetOption is incorrect for the type of option specified."
			Case 12011
				TranslateErrorCode = "The request option cannot be set, only queried."
			Case 12012
				TranslateErrorCode = "WinInet support has been shut down."
			Case 12013
				TranslateErrorCode = "The request to connect and log on to an FTP server could not be completed because the supplied user name is incorrect."
			Case 12014
				TranslateErrorCode = "The request to connect and log on to an FTP server could not be completed because the supplied password is incorrect."
			Case 12015
				TranslateErrorCode = "The request to connect and log on to an FTP server failed."
			Case 12016
				TranslateErrorCode = "The requested operation is invalid."
			Case 12017
				TranslateErrorCode = "The operation was canceled, usually because the handle on which the request was operating was closed before the operation completed."
			Case 12018
				TranslateErrorCode = "The type of handle supplied is incorrect for this operation."
			Case 12019
				TranslateErrorCode = "The requested operation cannot be carried out because the handle supplied is not in the correct state."
			Case 12020
				TranslateErrorCode = "The request cannot be made via a proxy."
			Case 12021
				TranslateErrorCode = "A required registry value could not be located."
			Case 12022
				TranslateErrorCode = "A required registry value was located but is an incorrect type or has an invalid value."
			Case 12023
				TranslateErrorCode = "Direct network access cannot be made at this time."
			Case 12024
				TranslateErrorCode = "An asynchronous request could not be made because a zero context value was supplied."
			Case 12025
				TranslateErrorCode = "An asynchronous request could not be made because a callback function has not been set."
			Case 12026
				TranslateErrorCode = "The required operation could not be completed because one or more requests are pending."
			Case 12027
				TranslateErrorCode = "The format of the request is invalid."
			Case 12028
				TranslateErrorCode = "The requested item could not be located."
			Case 12029
				TranslateErrorCode = "The attempt to connect to the server failed."
			Case 12030
				TranslateErrorCode = "The connection with the server has been terminated."
			Case 12031
				TranslateErrorCode = "The connection with the server has been reset."
			Case 12036
				TranslateErrorCode = "The request failed because the handle already exists."
			Case Else
				TranslateErrorCode = "Unrecognized error code."
				
		End Select
		
	End Function
	
	
	''' <summary>
	''' Sets the control whose Text property receives status messages. Nothing turns status display
	''' off.
	''' </summary>
	Public WriteOnly Property SetStatusWindow() As Object
		Set(ByVal Value As Object)
			
			Try
				
				moStatusWindow = Value
				
			Catch ex As Exception
				
			End Try
			
		End Set
	End Property
	
	
	''' <summary>
	''' Returns the last in-memory download with leading and trailing spaces removed.
	''' </summary>
	Public ReadOnly Property GetRawHTML() As String
		Get
			
			GetRawHTML = Trim(msHTML)
			
		End Get
	End Property
	
	Public ReadOnly Property GetLastError() As String
		Get
			
			GetLastError = msLastError
			
		End Get
	End Property
	
	''' <summary>
	''' Empty values are ignored, which keeps the current agent. Init sets msUserAgent again from
	''' its argument or the assembly name.
	''' </summary>
	Public WriteOnly Property SetUserAgent() As String
		Set(ByVal Value As String)
			
			If Len(Value) > 0 Then
				msUserAgent = Value
			End If
			
		End Set
	End Property
	
	''' <summary>
	''' Closes the session by delegating to Term.
	''' </summary>
	Private Sub Class_Terminate_Renamed()
		
		Term()
		
	End Sub
End Class
End Namespace
