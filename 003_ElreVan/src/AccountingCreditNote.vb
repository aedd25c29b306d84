''' <summary>
''' An empty public class; it has no members and no behavior.
''' </summary>
Public Class AccountingCreditNote

End Class
