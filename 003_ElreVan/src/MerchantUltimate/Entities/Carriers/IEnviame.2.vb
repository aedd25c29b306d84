Imports ElreVan.ElreVan.Models.DB

Namespace MerchantUltimate.Entities.Carriers
    ''' <summary>
    ''' Maps IGeneralCarrier onto the members of IEnviame.vb.
    ''' </summary>
    Partial Public Class IEnviame
        ''' <summary>
        ''' This is an explicit private implementation. Through IGeneralCarrier, Order and Sender
        ''' read and write the class's own properties, so both views share one object.
        ''' </summary>
        Private Property IGeneralCarrier_Order As RequiredCarriersProps Implements IGeneralCarrier.Order
            Get
                Return Order
            End Get
            Set(value As RequiredCarriersProps)
                Order = value
            End Set
        End Property

        Private Property IGeneralCarrier_Sender As TableWarehouse Implements IGeneralCarrier.Sender
            Get
                Return Sender
            End Get
            Set(value As TableWarehouse)
                Sender = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the class's own task as it is, without awaiting it, so callers through the
        ''' interface get the same result as direct callers.
        ''' </summary>
        Private Function IGeneralCarrier_QuoteListAsync() As Task(Of List(Of String())) Implements IGeneralCarrier.QuoteListAsync
            Return QuoteListAsync()
        End Function

        Private Function IGeneralCarrier_CreateLabelAsync() As Task(Of Boolean) Implements IGeneralCarrier.CreateLabelAsync
            Return CreateLabelAsync()
        End Function
    End Class
End Namespace
