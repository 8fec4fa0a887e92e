' Declares public completion events on a SOAP-over-HTTP client proxy class, one per remote
' operation: validity checks, message, version and payment detail lookups, signature retrieval,
' customer ID lookup, licence activation and status checks, server lookup and mail sending. Each
' event has its own handler delegate type, and only that delegate fixes what arguments subscribers
' receive.
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ExcelTestVB.com.lansavia.www
    
    Partial Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Attach handlers with AddHandler or a WithEvents field before the event is raised,
        ''' because raising an event in Visual Basic reaches only handlers already attached.
        ''' </summary>
        Public Event updatevalidityForTDStatusCompleted As updatevalidityForTDStatusCompletedEventHandler
        
        Public Event CheckvalidityCompleted As CheckvalidityCompletedEventHandler
        
        Public Event CheckSrvCompleted As CheckSrvCompletedEventHandler
        
        Public Event CheckSrvGenCompleted As CheckSrvGenCompletedEventHandler
        
        Public Event GetMsgDetailNewCompleted As GetMsgDetailNewCompletedEventHandler
        
        Public Event GetMsgDetailCompleted As GetMsgDetailCompletedEventHandler
        
        Public Event GetVerDetailCompleted As GetVerDetailCompletedEventHandler
        
        Public Event GetPayDetailCompleted As GetPayDetailCompletedEventHandler
        
        Public Event GetPayDetailWebCompleted As GetPayDetailWebCompletedEventHandler
        
        ''' <summary>
        ''' The three signature operations each have their own event, so a handler on one never
        ''' hears completions of the other two.
        ''' </summary>
        Public Event GetSig_ByteCompleted As GetSig_ByteCompletedEventHandler
        
        Public Event GetSigCompleted As GetSigCompletedEventHandler
        
        Public Event GetSigFromByteCompleted As GetSigFromByteCompletedEventHandler
        
        Public Event GetCusIDCompleted As GetCusIDCompletedEventHandler
        
        Public Event ActivateSapb1LicCompleted As ActivateSapb1LicCompletedEventHandler
        
        Public Event CheckSapb1LicCompleted As CheckSapb1LicCompletedEventHandler
        
        Public Event CheckSapb1DSCStatusCompleted As CheckSapb1DSCStatusCompletedEventHandler
        
        Public Event ActivateFinSysLicCompleted As ActivateFinSysLicCompletedEventHandler
        
        Public Event CheckFinSysDSCStatusCompleted As CheckFinSysDSCStatusCompletedEventHandler
        
        Public Event CheckFinSysLicCompleted As CheckFinSysLicCompletedEventHandler
        
        Public Event GetServerCompleted As GetServerCompletedEventHandler
        
        ''' <summary>
        ''' The plain and table variants of the mail operation likewise raise separate events.
        ''' </summary>
        Public Event SendAllMailCompleted As SendAllMailCompletedEventHandler
        
        Public Event SendAllMail_WithTableCompleted As SendAllMail_WithTableCompletedEventHandler
        
    End Class
    
End Namespace
