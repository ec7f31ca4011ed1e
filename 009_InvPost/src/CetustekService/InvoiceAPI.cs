namespace InvPost.CetustekService {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://webservice.cetustek.com/", ConfigurationName="CetustekService.InvoiceAPI")]
    public interface InvoiceAPI {
        [System.ServiceModel.OperationContractAttribute(Action="http://webservice.cetustek.com/InvoiceAPI/UploadCancelInvoiceRequest", ReplyAction="http://webservice.cetustek.com/InvoiceAPI/UploadCancelInvoiceResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.IO.IOException), Action="http://webservice.cetustek.com/InvoiceAPI/UploadCancelInvoice/Fault/IOException", Name="IOException")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        UploadCancelInvoiceResponse UploadCancelInvoice(UploadCancelInvoiceRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://webservice.cetustek.com/InvoiceAPI/UploadCancelAllowanceRequest", ReplyAction="http://webservice.cetustek.com/InvoiceAPI/UploadCancelAllowanceResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.IO.IOException), Action="http://webservice.cetustek.com/InvoiceAPI/UploadCancelAllowance/Fault/IOException", Name="IOException")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        UploadCancelAllowanceResponse UploadCancelAllowance(UploadCancelAllowanceRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://webservice.cetustek.com/InvoiceAPI/ApplyInvoiceNumberRequest", ReplyAction="http://webservice.cetustek.com/InvoiceAPI/ApplyInvoiceNumberResponse")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        ApplyInvoiceNumberResponse ApplyInvoiceNumber(ApplyInvoiceNumberRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://webservice.cetustek.com/InvoiceAPI/DateTimeSyncRequest", ReplyAction="http://webservice.cetustek.com/InvoiceAPI/DateTimeSyncResponse")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        DateTimeSyncResponse DateTimeSync(DateTimeSyncRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://webservice.cetustek.com/InvoiceAPI/TakeInvoiceNumberRequest", ReplyAction="http://webservice.cetustek.com/InvoiceAPI/TakeInvoiceNumberResponse")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        TakeInvoiceNumberResponse TakeInvoiceNumber(TakeInvoiceNumberRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://webservice.cetustek.com/InvoiceAPI/UploadInvoiceRequest", ReplyAction="http://webservice.cetustek.com/InvoiceAPI/UploadInvoiceResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.IO.IOException), Action="http://webservice.cetustek.com/InvoiceAPI/UploadInvoice/Fault/IOException", Name="IOException")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        UploadInvoiceResponse UploadInvoice(UploadInvoiceRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://webservice.cetustek.com/InvoiceAPI/QueryLoveCodeRequest", ReplyAction="http://webservice.cetustek.com/InvoiceAPI/QueryLoveCodeResponse")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        QueryLoveCodeResponse QueryLoveCode(QueryLoveCodeRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://webservice.cetustek.com/InvoiceAPI/QueryOfficeInfoRequest", ReplyAction="http://webservice.cetustek.com/InvoiceAPI/QueryOfficeInfoResponse")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        QueryOfficeInfoResponse QueryOfficeInfo(QueryOfficeInfoRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://webservice.cetustek.com/InvoiceAPI/UploadAllowanceRequest", ReplyAction="http://webservice.cetustek.com/InvoiceAPI/UploadAllowanceResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action="http://webservice.cetustek.com/InvoiceAPI/UploadAllowance/Fault/Exception", Name="Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        UploadAllowanceResponse UploadAllowance(UploadAllowanceRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://webservice.cetustek.com/InvoiceAPI/UploadVoidInvoiceRequest", ReplyAction="http://webservice.cetustek.com/InvoiceAPI/UploadVoidInvoiceResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.IO.IOException), Action="http://webservice.cetustek.com/InvoiceAPI/UploadVoidInvoice/Fault/IOException", Name="IOException")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        UploadVoidInvoiceResponse UploadVoidInvoice(UploadVoidInvoiceRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://webservice.cetustek.com/InvoiceAPI/QueryInvoiceStatusRequest", ReplyAction="http://webservice.cetustek.com/InvoiceAPI/QueryInvoiceStatusResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.IO.IOException), Action="http://webservice.cetustek.com/InvoiceAPI/QueryInvoiceStatus/Fault/IOException", Name="IOException")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        QueryInvoiceStatusResponse QueryInvoiceStatus(QueryInvoiceStatusRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://webservice.cetustek.com/InvoiceAPI/RegisterInvoiceNumberRequest", ReplyAction="http://webservice.cetustek.com/InvoiceAPI/RegisterInvoiceNumberResponse")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        RegisterInvoiceNumberResponse RegisterInvoiceNumber(RegisterInvoiceNumberRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://webservice.cetustek.com/InvoiceAPI/CheckInvoiceNumberRequest", ReplyAction="http://webservice.cetustek.com/InvoiceAPI/CheckInvoiceNumberResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.IO.IOException), Action="http://webservice.cetustek.com/InvoiceAPI/CheckInvoiceNumber/Fault/IOException", Name="IOException")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        CheckInvoiceNumberResponse CheckInvoiceNumber(CheckInvoiceNumberRequest request);
    }
}
