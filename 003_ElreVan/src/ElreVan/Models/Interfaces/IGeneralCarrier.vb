Imports ElreVan.ElreVan.Models.DB

''' <summary>
''' A carrier the shipment forms quote with and create labels through (root namespace, as the forms use it unqualified).
''' </summary>
Public Interface IGeneralCarrier
    Property Order As RequiredCarriersProps
    Property Sender As TableWarehouse
    Function QuoteListAsync() As Task(Of List(Of String()))
    Function CreateLabelAsync() As Task(Of Boolean)
End Interface
