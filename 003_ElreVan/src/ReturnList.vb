''' <summary>
''' Declares the public class ReturnList; its body declares no members.
''' </summary>
Public Class ReturnList

End Class
