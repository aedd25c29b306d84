''' <summary>
''' Declares the class; nothing beyond the declaration itself is added here.
''' </summary>
Public Class ShippmentQuote

End Class
