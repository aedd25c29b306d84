''' <summary>
''' Declares the public class Refund_List; its body declares no members.
''' </summary>
Public Class Refund_List

End Class
