''' <summary>
''' An empty public class; it has no members and no behavior.
''' </summary>
Public Class MerchantVersion

End Class
