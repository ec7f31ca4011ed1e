// The message classes that the two InvoiceAPI service contracts name; nothing reads their fields.
namespace InvPost
{
    /// <summary>
    /// Each request class pairs with a response class that shares its prefix, 13 pairs in all, and
    /// every class is declared with no members, so an instance holds no state beyond its type.
    /// </summary>
    public class UploadCancelInvoiceRequest { }
    public class UploadCancelInvoiceResponse { }
    public class UploadCancelAllowanceRequest { }
    public class UploadCancelAllowanceResponse { }
    public class ApplyInvoiceNumberRequest { }
    public class ApplyInvoiceNumberResponse { }
    public class DateTimeSyncRequest { }
    public class DateTimeSyncResponse { }
    public class TakeInvoiceNumberRequest { }
    public class TakeInvoiceNumberResponse { }
    /// <summary>
    /// The upload, void and cancel pairs differ only by name, so code must tell these messages
    /// apart by type alone.
    /// </summary>
    public class UploadInvoiceRequest { }
    public class UploadInvoiceResponse { }
    public class QueryLoveCodeRequest { }
    public class QueryLoveCodeResponse { }
    public class QueryOfficeInfoRequest { }
    public class QueryOfficeInfoResponse { }
    public class UploadAllowanceRequest { }
    public class UploadAllowanceResponse { }
    public class UploadVoidInvoiceRequest { }
    public class UploadVoidInvoiceResponse { }
    public class QueryInvoiceStatusRequest { }
    public class QueryInvoiceStatusResponse { }
    public class RegisterInvoiceNumberRequest { }
    public class RegisterInvoiceNumberResponse { }
    public class CheckInvoiceNumberRequest { }
    public class CheckInvoiceNumberResponse { }
}
