' Declares the completion events of a SOAP client proxy built on SoapHttpClientProtocol, one
' public event per remote operation, each typed by a delegate whose name is the event's name plus
' EventHandler. Callers subscribe to the matching event to be handed an operation's outcome.
' Option Strict Off lets this file use late binding and implicit narrowing conversions.
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ExcelTestVB.com.lansavia.www
    
    Partial Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' An event declared As a delegate type takes that delegate's parameter list, so handlers
        ''' must match CHKSTCompletedEventHandler's signature; raising it with no handler attached
        ''' does nothing.
        ''' </summary>
        Public Event CHKSTCompleted As CHKSTCompletedEventHandler
        
        Public Event GetOGCompleted As GetOGCompletedEventHandler
        
        Public Event CheckCDKeyGSTCompleted As CheckCDKeyGSTCompletedEventHandler
        
        Public Event SendMailwithAttachmentCompleted As SendMailwithAttachmentCompletedEventHandler
        
        Public Event BindPatchProductMasterCompleted As BindPatchProductMasterCompletedEventHandler
        
        Public Event SendMailCompleted As SendMailCompletedEventHandler
        
        Public Event UpdateSetupDownloadRequestCompleted As UpdateSetupDownloadRequestCompletedEventHandler
        
        Public Event SaveDetailExtCompleted As SaveDetailExtCompletedEventHandler
        
        Public Event SaveDetailCompleted As SaveDetailCompletedEventHandler
        
        Public Event LogTdsDetailCompleted As LogTdsDetailCompletedEventHandler
        
        Public Event CheckDCompleted As CheckDCompletedEventHandler
        
        Public Event CreateSetupDownloadRequestCompleted As CreateSetupDownloadRequestCompletedEventHandler
        
        Public Event CheckRequestCompleted As CheckRequestCompletedEventHandler
        
        Public Event GetSrvDateCompleted As GetSrvDateCompletedEventHandler
        
        Public Event GetnewsCompleted As GetnewsCompletedEventHandler
        
        Public Event GetHashCompleted As GetHashCompletedEventHandler
        
        Public Event CheckLicPeriodCompleted As CheckLicPeriodCompletedEventHandler
        
        Public Event CheckModuleCompleted As CheckModuleCompletedEventHandler
        
        Public Event CheckSrvNewCompleted As CheckSrvNewCompletedEventHandler
        
        Public Event CheckvalidityForTDNewCompleted As CheckvalidityForTDNewCompletedEventHandler
        
        Public Event CheckvalidityForTDCompleted As CheckvalidityForTDCompletedEventHandler
        
        ''' <summary>
        ''' Visual Basic names are case-insensitive, so this lowercase-initial name must still
        ''' differ from every other member name across all partial parts of the class.
        ''' </summary>
        Public Event updatevalidityForTDCompleted As updatevalidityForTDCompletedEventHandler
        
    End Class
    
End Namespace
