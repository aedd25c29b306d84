<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaleOrderDetailForm
    Inherits Telerik.WinControls.UI.RadForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SaleOrderIdTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.ReferenceOrderTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.SODateAddTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.SaleOrderStatusIdTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.SaleOrderStatusNameTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.ChannelTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.PaymentNameTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.ShippingIdNumberTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.ProductAvgCostTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.ProductIdTXT = New Telerik.WinControls.UI.RadTextBox()
        Me.SellerSkuTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.ProductNameTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.QuantityTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.SupplierIdTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.SupplierNameTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.CarrierTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.TrackingNumberTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.ShippingStatus = New Telerik.WinControls.UI.RadTextBox()
        Me.SaleOrderDetailIdLBL = New Telerik.WinControls.UI.RadLabel()
        Me.CustomerIdLBL = New Telerik.WinControls.UI.RadLabel()
        Me.isKitLBL = New Telerik.WinControls.UI.RadLabel()
        Me.isCartLBL = New Telerik.WinControls.UI.RadLabel()
        Me.MainTab = New System.Windows.Forms.TabControl()
        Me.ChangePaymentBtn = New Telerik.WinControls.UI.RadButton()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.ShippingLabelBtn = New Telerik.WinControls.UI.RadButton()
        Me.WarrantyLabelBtn = New Telerik.WinControls.UI.RadButton()
        Me.ReturnLabelBtn = New Telerik.WinControls.UI.RadButton()
        Me.TrackingBtn = New Telerik.WinControls.UI.RadButton()
        Me.LabelsBox = New System.Windows.Forms.GroupBox()
        Me.LabelsGrid = New System.Windows.Forms.DataGridView()
        Me.MainTab.SuspendLayout()
        Me.LabelsBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'SaleOrderIdTxt
        '
        Me.SaleOrderIdTxt.Location = New System.Drawing.Point(12, 12)
        Me.SaleOrderIdTxt.Name = "SaleOrderIdTxt"
        Me.SaleOrderIdTxt.Size = New System.Drawing.Size(250, 20)
        Me.SaleOrderIdTxt.TabIndex = 0
        '
        'ReferenceOrderTxt
        '
        Me.ReferenceOrderTxt.Location = New System.Drawing.Point(12, 38)
        Me.ReferenceOrderTxt.Name = "ReferenceOrderTxt"
        Me.ReferenceOrderTxt.Size = New System.Drawing.Size(250, 20)
        Me.ReferenceOrderTxt.TabIndex = 1
        '
        'SODateAddTxt
        '
        Me.SODateAddTxt.Location = New System.Drawing.Point(12, 64)
        Me.SODateAddTxt.Name = "SODateAddTxt"
        Me.SODateAddTxt.Size = New System.Drawing.Size(250, 20)
        Me.SODateAddTxt.TabIndex = 2
        '
        'SaleOrderStatusIdTxt
        '
        Me.SaleOrderStatusIdTxt.Location = New System.Drawing.Point(12, 90)
        Me.SaleOrderStatusIdTxt.Name = "SaleOrderStatusIdTxt"
        Me.SaleOrderStatusIdTxt.Size = New System.Drawing.Size(250, 20)
        Me.SaleOrderStatusIdTxt.TabIndex = 3
        '
        'SaleOrderStatusNameTxt
        '
        Me.SaleOrderStatusNameTxt.Location = New System.Drawing.Point(12, 116)
        Me.SaleOrderStatusNameTxt.Name = "SaleOrderStatusNameTxt"
        Me.SaleOrderStatusNameTxt.Size = New System.Drawing.Size(250, 20)
        Me.SaleOrderStatusNameTxt.TabIndex = 4
        '
        'ChannelTxt
        '
        Me.ChannelTxt.Location = New System.Drawing.Point(12, 142)
        Me.ChannelTxt.Name = "ChannelTxt"
        Me.ChannelTxt.Size = New System.Drawing.Size(250, 20)
        Me.ChannelTxt.TabIndex = 5
        '
        'PaymentNameTxt
        '
        Me.PaymentNameTxt.Location = New System.Drawing.Point(12, 168)
        Me.PaymentNameTxt.Name = "PaymentNameTxt"
        Me.PaymentNameTxt.Size = New System.Drawing.Size(170, 20)
        Me.PaymentNameTxt.TabIndex = 6
        '
        'ChangePaymentBtn
        '
        Me.ChangePaymentBtn.Location = New System.Drawing.Point(186, 166)
        Me.ChangePaymentBtn.Name = "ChangePaymentBtn"
        Me.ChangePaymentBtn.Size = New System.Drawing.Size(76, 22)
        Me.ChangePaymentBtn.TabIndex = 19
        Me.ChangePaymentBtn.Text = "Cambiar"
        '
        'ShippingIdNumberTxt
        '
        Me.ShippingIdNumberTxt.Location = New System.Drawing.Point(12, 194)
        Me.ShippingIdNumberTxt.Name = "ShippingIdNumberTxt"
        Me.ShippingIdNumberTxt.Size = New System.Drawing.Size(250, 20)
        Me.ShippingIdNumberTxt.TabIndex = 7
        '
        'ProductAvgCostTxt
        '
        Me.ProductAvgCostTxt.Location = New System.Drawing.Point(12, 220)
        Me.ProductAvgCostTxt.Name = "ProductAvgCostTxt"
        Me.ProductAvgCostTxt.Size = New System.Drawing.Size(250, 20)
        Me.ProductAvgCostTxt.TabIndex = 8
        '
        'ProductIdTXT
        '
        Me.ProductIdTXT.Location = New System.Drawing.Point(278, 12)
        Me.ProductIdTXT.Name = "ProductIdTXT"
        Me.ProductIdTXT.Size = New System.Drawing.Size(250, 20)
        Me.ProductIdTXT.TabIndex = 9
        '
        'SellerSkuTxt
        '
        Me.SellerSkuTxt.Location = New System.Drawing.Point(278, 38)
        Me.SellerSkuTxt.Name = "SellerSkuTxt"
        Me.SellerSkuTxt.Size = New System.Drawing.Size(250, 20)
        Me.SellerSkuTxt.TabIndex = 10
        '
        'ProductNameTxt
        '
        Me.ProductNameTxt.Location = New System.Drawing.Point(278, 64)
        Me.ProductNameTxt.Name = "ProductNameTxt"
        Me.ProductNameTxt.Size = New System.Drawing.Size(250, 20)
        Me.ProductNameTxt.TabIndex = 11
        '
        'QuantityTxt
        '
        Me.QuantityTxt.Location = New System.Drawing.Point(278, 90)
        Me.QuantityTxt.Name = "QuantityTxt"
        Me.QuantityTxt.Size = New System.Drawing.Size(250, 20)
        Me.QuantityTxt.TabIndex = 12
        '
        'SupplierIdTxt
        '
        Me.SupplierIdTxt.Location = New System.Drawing.Point(278, 116)
        Me.SupplierIdTxt.Name = "SupplierIdTxt"
        Me.SupplierIdTxt.Size = New System.Drawing.Size(250, 20)
        Me.SupplierIdTxt.TabIndex = 13
        '
        'SupplierNameTxt
        '
        Me.SupplierNameTxt.Location = New System.Drawing.Point(278, 142)
        Me.SupplierNameTxt.Name = "SupplierNameTxt"
        Me.SupplierNameTxt.Size = New System.Drawing.Size(250, 20)
        Me.SupplierNameTxt.TabIndex = 14
        '
        'CarrierTxt
        '
        Me.CarrierTxt.Location = New System.Drawing.Point(278, 168)
        Me.CarrierTxt.Name = "CarrierTxt"
        Me.CarrierTxt.Size = New System.Drawing.Size(250, 20)
        Me.CarrierTxt.TabIndex = 15
        '
        'TrackingNumberTxt
        '
        Me.TrackingNumberTxt.Location = New System.Drawing.Point(278, 194)
        Me.TrackingNumberTxt.Name = "TrackingNumberTxt"
        Me.TrackingNumberTxt.Size = New System.Drawing.Size(250, 20)
        Me.TrackingNumberTxt.TabIndex = 16
        '
        'ShippingStatus
        '
        Me.ShippingStatus.Location = New System.Drawing.Point(278, 220)
        Me.ShippingStatus.Name = "ShippingStatus"
        Me.ShippingStatus.Size = New System.Drawing.Size(250, 20)
        Me.ShippingStatus.TabIndex = 17
        '
        'SaleOrderDetailIdLBL
        '
        Me.SaleOrderDetailIdLBL.Location = New System.Drawing.Point(12, 250)
        Me.SaleOrderDetailIdLBL.Name = "SaleOrderDetailIdLBL"
        Me.SaleOrderDetailIdLBL.Text = "0"
        '
        'CustomerIdLBL
        '
        Me.CustomerIdLBL.Location = New System.Drawing.Point(142, 250)
        Me.CustomerIdLBL.Name = "CustomerIdLBL"
        Me.CustomerIdLBL.Text = "0"
        '
        'isKitLBL
        '
        Me.isKitLBL.Location = New System.Drawing.Point(272, 250)
        Me.isKitLBL.Name = "isKitLBL"
        Me.isKitLBL.Text = "0"
        '
        'isCartLBL
        '
        Me.isCartLBL.Location = New System.Drawing.Point(402, 250)
        Me.isCartLBL.Name = "isCartLBL"
        Me.isCartLBL.Text = "0"
        '
        'MainTab
        '
        Me.MainTab.Controls.Add(Me.TabPage2)
        Me.MainTab.Controls.Add(Me.TabPage3)
        Me.MainTab.Location = New System.Drawing.Point(12, 276)
        Me.MainTab.Name = "MainTab"
        Me.MainTab.Size = New System.Drawing.Size(516, 182)
        Me.MainTab.TabIndex = 18
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(508, 156)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "Kit"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(508, 156)
        Me.TabPage3.TabIndex = 1
        Me.TabPage3.Text = "Carrito"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'ShippingLabelBtn
        '
        Me.ShippingLabelBtn.Location = New System.Drawing.Point(12, 466)
        Me.ShippingLabelBtn.Name = "ShippingLabelBtn"
        Me.ShippingLabelBtn.Size = New System.Drawing.Size(120, 24)
        Me.ShippingLabelBtn.TabIndex = 20
        Me.ShippingLabelBtn.Text = "Guia de Envio"
        '
        'WarrantyLabelBtn
        '
        Me.WarrantyLabelBtn.Location = New System.Drawing.Point(144, 466)
        Me.WarrantyLabelBtn.Name = "WarrantyLabelBtn"
        Me.WarrantyLabelBtn.Size = New System.Drawing.Size(120, 24)
        Me.WarrantyLabelBtn.TabIndex = 21
        Me.WarrantyLabelBtn.Text = "Guia de Garantia"
        '
        'ReturnLabelBtn
        '
        Me.ReturnLabelBtn.Location = New System.Drawing.Point(276, 466)
        Me.ReturnLabelBtn.Name = "ReturnLabelBtn"
        Me.ReturnLabelBtn.Size = New System.Drawing.Size(120, 24)
        Me.ReturnLabelBtn.TabIndex = 22
        Me.ReturnLabelBtn.Text = "Guia de Retorno"
        '
        'TrackingBtn
        '
        Me.TrackingBtn.Location = New System.Drawing.Point(408, 466)
        Me.TrackingBtn.Name = "TrackingBtn"
        Me.TrackingBtn.Size = New System.Drawing.Size(120, 24)
        Me.TrackingBtn.TabIndex = 23
        Me.TrackingBtn.Text = "Tracking"
        '
        'LabelsBox
        '
        Me.LabelsBox.Controls.Add(Me.LabelsGrid)
        Me.LabelsBox.Location = New System.Drawing.Point(12, 496)
        Me.LabelsBox.Name = "LabelsBox"
        Me.LabelsBox.Size = New System.Drawing.Size(516, 140)
        Me.LabelsBox.TabIndex = 24
        Me.LabelsBox.TabStop = False
        Me.LabelsBox.Text = "Guias"
        '
        'LabelsGrid
        '
        Me.LabelsGrid.AllowUserToAddRows = False
        Me.LabelsGrid.AllowUserToDeleteRows = False
        Me.LabelsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelsGrid.Name = "LabelsGrid"
        Me.LabelsGrid.ReadOnly = True
        Me.LabelsGrid.TabIndex = 0
        '
        'SaleOrderDetailForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(540, 648)
        Me.Controls.Add(Me.LabelsBox)
        Me.Controls.Add(Me.TrackingBtn)
        Me.Controls.Add(Me.ReturnLabelBtn)
        Me.Controls.Add(Me.WarrantyLabelBtn)
        Me.Controls.Add(Me.ShippingLabelBtn)
        Me.Controls.Add(Me.MainTab)
        Me.Controls.Add(Me.ChangePaymentBtn)
        Me.Controls.Add(Me.isCartLBL)
        Me.Controls.Add(Me.isKitLBL)
        Me.Controls.Add(Me.CustomerIdLBL)
        Me.Controls.Add(Me.SaleOrderDetailIdLBL)
        Me.Controls.Add(Me.ShippingStatus)
        Me.Controls.Add(Me.TrackingNumberTxt)
        Me.Controls.Add(Me.CarrierTxt)
        Me.Controls.Add(Me.SupplierNameTxt)
        Me.Controls.Add(Me.SupplierIdTxt)
        Me.Controls.Add(Me.QuantityTxt)
        Me.Controls.Add(Me.ProductNameTxt)
        Me.Controls.Add(Me.SellerSkuTxt)
        Me.Controls.Add(Me.ProductIdTXT)
        Me.Controls.Add(Me.ProductAvgCostTxt)
        Me.Controls.Add(Me.ShippingIdNumberTxt)
        Me.Controls.Add(Me.PaymentNameTxt)
        Me.Controls.Add(Me.ChannelTxt)
        Me.Controls.Add(Me.SaleOrderStatusNameTxt)
        Me.Controls.Add(Me.SaleOrderStatusIdTxt)
        Me.Controls.Add(Me.SODateAddTxt)
        Me.Controls.Add(Me.ReferenceOrderTxt)
        Me.Controls.Add(Me.SaleOrderIdTxt)
        Me.Name = "SaleOrderDetailForm"
        Me.RootElement.ApplyShapeToControl = True
        Me.Text = "SaleOrderDetailForm"
        Me.ThemeName = "Fluent"
        Me.MainTab.ResumeLayout(False)
        Me.LabelsBox.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaleOrderIdTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents ReferenceOrderTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents SODateAddTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents SaleOrderStatusIdTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents SaleOrderStatusNameTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents ChannelTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents PaymentNameTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents ShippingIdNumberTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents ProductAvgCostTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents ProductIdTXT As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents SellerSkuTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents ProductNameTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents QuantityTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents SupplierIdTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents SupplierNameTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents CarrierTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents TrackingNumberTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents ShippingStatus As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents SaleOrderDetailIdLBL As Telerik.WinControls.UI.RadLabel
    Friend WithEvents CustomerIdLBL As Telerik.WinControls.UI.RadLabel
    Friend WithEvents isKitLBL As Telerik.WinControls.UI.RadLabel
    Friend WithEvents isCartLBL As Telerik.WinControls.UI.RadLabel
    Friend WithEvents MainTab As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents ChangePaymentBtn As Telerik.WinControls.UI.RadButton
    Friend WithEvents ShippingLabelBtn As Telerik.WinControls.UI.RadButton
    Friend WithEvents WarrantyLabelBtn As Telerik.WinControls.UI.RadButton
    Friend WithEvents ReturnLabelBtn As Telerik.WinControls.UI.RadButton
    Friend WithEvents TrackingBtn As Telerik.WinControls.UI.RadButton
    Friend WithEvents LabelsBox As System.Windows.Forms.GroupBox
    Friend WithEvents LabelsGrid As System.Windows.Forms.DataGridView
End Class
