' Declares, on a SOAP client proxy class, one public completion event per named service operation,
' each typed by its own handler delegate. The class gets its HTTP and SOAP transport from
' SoapHttpClientProtocol. Callers subscribe with AddHandler or a WithEvents field. Only code
' inside Service1, in any of its partial parts, can raise these events.
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ExcelTestVB.com.lansavia.www
    
    Partial Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' The plain and "1" forms of each report operation have separate events and delegates, so
        ''' a handler attached to one never receives the other's completions.
        ''' </summary>
        Public Event getReportDateWiseCompleted As getReportDateWiseCompletedEventHandler
        
        Public Event getReportDateWise1Completed As getReportDateWise1CompletedEventHandler
        
        Public Event getReportMobileNumberwiseCompleted As getReportMobileNumberwiseCompletedEventHandler
        
        Public Event getReportMobileNumberwise1Completed As getReportMobileNumberwise1CompletedEventHandler
        
        Public Event getReportTextwiseCompleted As getReportTextwiseCompletedEventHandler
        
        Public Event getReportTextwise1Completed As getReportTextwise1CompletedEventHandler
        
        Public Event getReportNameWiseCompleted As getReportNameWiseCompletedEventHandler
        
        Public Event getReportNameWise1Completed As getReportNameWise1CompletedEventHandler
        
        ''' <summary>
        ''' These three user-check events are independent, so subscribe to the one that matches the
        ''' operation being called.
        ''' </summary>
        Public Event IsValidUserCompleted As IsValidUserCompletedEventHandler
        
        Public Event IsValidUserDVATCompleted As IsValidUserDVATCompletedEventHandler
        
        Public Event NewIsValidUserCompleted As NewIsValidUserCompletedEventHandler
        
        Public Event getEventCalanderCompleted As getEventCalanderCompletedEventHandler
        
        Public Event getEventMasterCompleted As getEventMasterCompletedEventHandler
        
        Public Event ActivateSMSServiceDealerCompleted As ActivateSMSServiceDealerCompletedEventHandler
        
        ''' <summary>
        ''' test11 and testSMS have their own events in the same way as the other operations.
        ''' </summary>
        Public Event test11Completed As test11CompletedEventHandler
        
        Public Event setDNDSMSServiceCompleted As setDNDSMSServiceCompletedEventHandler
        
        Public Event removeDNDSMSServiceCompleted As removeDNDSMSServiceCompletedEventHandler
        
        Public Event getAllDNDActivatedCompanyCompleted As getAllDNDActivatedCompanyCompletedEventHandler
        
        Public Event CheckLastRegistrationCompleted As CheckLastRegistrationCompletedEventHandler
        
        Public Event CheckCDKeyCompleted As CheckCDKeyCompletedEventHandler
        
        Public Event testSMSCompleted As testSMSCompletedEventHandler
        
        ''' <summary>
        ''' This is the last event declared here. Each further operation needs its own event and a
        ''' matching delegate type.
        ''' </summary>
        Public Event getDomainDetailCompleted As getDomainDetailCompletedEventHandler
        
    End Class
    
End Namespace
