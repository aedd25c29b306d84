''' <summary>
''' Declares the public class ProductFormfrm, whose only member is the Boolean EsNuevo, False by
''' default.
''' </summary>
Public Class ProductFormfrm
    Public EsNuevo As Boolean

End Class
