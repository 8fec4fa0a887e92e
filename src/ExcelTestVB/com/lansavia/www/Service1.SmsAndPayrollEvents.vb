' Declares the public events of this SOAP client proxy class that callers can subscribe to. They
' cover manager lookups, SMS sender names, payroll, customer and key checks, GST, tax, banners,
' mail domains and public address details. Each event has its own delegate type. This part of the
' class holds no fields or methods, and nothing in it raises these events.
Option Strict On
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ExcelTestVB.com.lansavia.www
    
    Partial Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' A handler must match this event's own delegate signature, not a general EventHandler.
        ''' </summary>
        Public Event getManCompleted As getManCompletedEventHandler
        
        Public Event getManNewCompleted As getManNewCompletedEventHandler
        
        Public Event getSMSSenderNameCompleted As getSMSSenderNameCompletedEventHandler
        
        ''' <summary>
        ''' Setting and deleting an SMS sender name raise separate events, so code that tracks both
        ''' must attach a handler to each.
        ''' </summary>
        Public Event setSMSSenderNameCompleted As setSMSSenderNameCompletedEventHandler
        
        Public Event DeleteSMSSenderNameCompleted As DeleteSMSSenderNameCompletedEventHandler
        
        Public Event getPayrollActivationDateCompleted As getPayrollActivationDateCompletedEventHandler
        
        Public Event getPayrollActiveModuleCompleted As getPayrollActiveModuleCompletedEventHandler
        
        Public Event getHeaderByIDCompleted As getHeaderByIDCompletedEventHandler
        
        Public Event getCustomerIDCompleted As getCustomerIDCompletedEventHandler
        
        Public Event VerifyADPCompleted As VerifyADPCompletedEventHandler
        
        Public Event GetGSTReturnDueDateCompleted As GetGSTReturnDueDateCompletedEventHandler
        
        Public Event GetActiveYearCompleted As GetActiveYearCompletedEventHandler
        
        Public Event ChangeCDKeyGSTCompleted As ChangeCDKeyGSTCompletedEventHandler
        
        Public Event CalculateTaxCompleted As CalculateTaxCompletedEventHandler
        
        Public Event HelloWorldCompleted As HelloWorldCompletedEventHandler
        
        Public Event UploadBannerCompleted As UploadBannerCompletedEventHandler
        
        Public Event GetBannerCompleted As GetBannerCompletedEventHandler
        
        ''' <summary>
        ''' Reading and updating the public IP, and reading the port, each have their own event.
        ''' </summary>
        Public Event GetPublicIPCompleted As GetPublicIPCompletedEventHandler
        
        Public Event GetMaildomaindetailCompleted As GetMaildomaindetailCompletedEventHandler
        
        Public Event CdkeyBlockCompleted As CdkeyBlockCompletedEventHandler
        
        Public Event GetPublicPortCompleted As GetPublicPortCompletedEventHandler
        
        Public Event UpdatePublicIPCompleted As UpdatePublicIPCompletedEventHandler
        
    End Class
    
End Namespace
