Imports Telerik.WinControls.UI
Imports MySql
Imports MySqlConnector
Imports CustomExtensions
''' <summary>
''' Partial class; its size, colour and title are set in InitializeComponent.
''' </summary>
Public Class ProductKit


#Region "Constructors"
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region
#Region "Properties"
#End Region
#Region "Senders"
#End Region
#Region "Receivers"
#End Region
#Region "Methods"
#End Region

End Class
