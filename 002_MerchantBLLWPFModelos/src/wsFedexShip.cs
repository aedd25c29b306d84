/*
 * Plain settable types nested as reply, completed shipment detail, per-package detail, label
 * document and its parts, whose Image holds a label's raw bytes. Every reference and array is null
 * until set, so a reader must check each level before going deeper.
 */
namespace MerchantBLLWPF.wsFedexShip
{
    // FedEx Ship service types: the parts of a shipment reply that the callers read.
    public enum NotificationSeverityType { ERROR, FAILURE, NOTE, SUCCESS, WARNING }

    public class ProcessShipmentReply
    {
        /// <summary>
        /// Left unset, this enum property is ERROR, its first member.
        /// </summary>
        public NotificationSeverityType HighestSeverity { get; set; }
        public Notification[] Notifications { get; set; }
        public CompletedShipmentDetail CompletedShipmentDetail { get; set; }
    }

    public class Notification
    {
        public string Message { get; set; }
    }

    public class CompletedShipmentDetail
    {
        public TrackingId MasterTrackingId { get; set; }
        public CompletedPackageDetail[] CompletedPackageDetails { get; set; }
    }

    public class TrackingId
    {
        public string TrackingNumber { get; set; }
    }

    public class CompletedPackageDetail
    {
        public ShippingDocument Label { get; set; }
    }

    public class ShippingDocument
    {
        public ShippingDocumentPart[] Parts { get; set; }
    }

    public class ShippingDocumentPart
    {
        public byte[] Image { get; set; }
    }
}
