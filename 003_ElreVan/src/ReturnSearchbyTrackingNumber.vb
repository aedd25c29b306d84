''' <summary>
''' Declares the public class ReturnSearchbyTrackingNumber; its body declares no members.
''' </summary>
Public Class ReturnSearchbyTrackingNumber

End Class
