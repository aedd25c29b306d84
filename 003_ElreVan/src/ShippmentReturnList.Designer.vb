<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ShippmentReturnList
    Inherits Telerik.WinControls.UI.RadForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ShippmentReturnList))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DataGridViewSrEnvios = New System.Windows.Forms.DataGridView()
        Me.chk = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.provider = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.service_level_name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.days = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.total_pricing = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.id_rate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SourceLbl = New Telerik.WinControls.UI.RadLabel()
        Me.ProductIdLbl = New Telerik.WinControls.UI.RadLabel()
        Me.WarehouseIdLbl = New Telerik.WinControls.UI.RadLabel()
        Me.SaleOrderIdLbl = New Telerik.WinControls.UI.RadLabel()
        Me.Label1 = New Telerik.WinControls.UI.RadLabel()
        Me.btnCreateLabel = New Telerik.WinControls.UI.RadButton()
        Me.Button1 = New Telerik.WinControls.UI.RadButton()
        Me.GroupBox2.SuspendLayout
        CType(Me.DataGridViewSrEnvios,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GroupBox1.SuspendLayout
        CType(Me.SourceLbl,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.ProductIdLbl,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.WarehouseIdLbl,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.SaleOrderIdLbl,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label1,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.btnCreateLabel,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Button1,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DataGridViewSrEnvios)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 47)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(544, 181)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = false
        Me.GroupBox2.Text = "Resultados: 0"
        '
        'DataGridViewSrEnvios
        '
        Me.DataGridViewSrEnvios.AllowUserToAddRows = false
        Me.DataGridViewSrEnvios.AllowUserToDeleteRows = false
        Me.DataGridViewSrEnvios.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewSrEnvios.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.chk, Me.provider, Me.service_level_name, Me.days, Me.total_pricing, Me.id_rate})
        Me.DataGridViewSrEnvios.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewSrEnvios.Location = New System.Drawing.Point(3, 20)
        Me.DataGridViewSrEnvios.Name = "DataGridViewSrEnvios"
        Me.DataGridViewSrEnvios.Size = New System.Drawing.Size(538, 158)
        Me.DataGridViewSrEnvios.TabIndex = 0
        '
        'chk
        '
        Me.chk.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.chk.HeaderText = "chk"
        Me.chk.Name = "chk"
        Me.chk.Width = 33
        '
        'provider
        '
        Me.provider.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.provider.HeaderText = "Proveedor"
        Me.provider.Name = "provider"
        Me.provider.ReadOnly = true
        Me.provider.Width = 94
        '
        'service_level_name
        '
        Me.service_level_name.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.service_level_name.HeaderText = "Servicio"
        Me.service_level_name.Name = "service_level_name"
        Me.service_level_name.ReadOnly = true
        Me.service_level_name.Width = 78
        '
        'days
        '
        Me.days.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.days.HeaderText = "Dias"
        Me.days.Name = "days"
        Me.days.ReadOnly = true
        Me.days.Width = 58
        '
        'total_pricing
        '
        Me.total_pricing.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.total_pricing.HeaderText = "Importe"
        Me.total_pricing.Name = "total_pricing"
        Me.total_pricing.ReadOnly = true
        Me.total_pricing.Width = 79
        '
        'id_rate
        '
        Me.id_rate.HeaderText = "id_rate"
        Me.id_rate.Name = "id_rate"
        Me.id_rate.ReadOnly = true
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.SourceLbl)
        Me.GroupBox1.Controls.Add(Me.ProductIdLbl)
        Me.GroupBox1.Controls.Add(Me.WarehouseIdLbl)
        Me.GroupBox1.Controls.Add(Me.SaleOrderIdLbl)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.btnCreateLabel)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(544, 47)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = false
        '
        'SourceLbl
        '
        Me.SourceLbl.Location = New System.Drawing.Point(293, 17)
        Me.SourceLbl.Name = "SourceLbl"
        Me.SourceLbl.Size = New System.Drawing.Size(12, 18)
        Me.SourceLbl.TabIndex = 7
        Me.SourceLbl.Text = "0"
        Me.SourceLbl.Visible = false
        '
        'ProductIdLbl
        '
        Me.ProductIdLbl.Location = New System.Drawing.Point(218, 17)
        Me.ProductIdLbl.Name = "ProductIdLbl"
        Me.ProductIdLbl.Size = New System.Drawing.Size(12, 18)
        Me.ProductIdLbl.TabIndex = 6
        Me.ProductIdLbl.Text = "0"
        Me.ProductIdLbl.Visible = false
        '
        'WarehouseIdLbl
        '
        Me.WarehouseIdLbl.Location = New System.Drawing.Point(199, 17)
        Me.WarehouseIdLbl.Name = "WarehouseIdLbl"
        Me.WarehouseIdLbl.Size = New System.Drawing.Size(12, 18)
        Me.WarehouseIdLbl.TabIndex = 5
        Me.WarehouseIdLbl.Text = "0"
        Me.WarehouseIdLbl.Visible = false
        '
        'SaleOrderIdLbl
        '
        Me.SaleOrderIdLbl.Location = New System.Drawing.Point(180, 17)
        Me.SaleOrderIdLbl.Name = "SaleOrderIdLbl"
        Me.SaleOrderIdLbl.Size = New System.Drawing.Size(12, 18)
        Me.SaleOrderIdLbl.TabIndex = 4
        Me.SaleOrderIdLbl.Text = "0"
        Me.SaleOrderIdLbl.Visible = false
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 18)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Destino: ELNOREN SPA"
        '
        'btnCreateLabel
        '
        Me.btnCreateLabel.Location = New System.Drawing.Point(457, 12)
        Me.btnCreateLabel.Name = "btnCreateLabel"
        Me.btnCreateLabel.Size = New System.Drawing.Size(75, 23)
        Me.btnCreateLabel.TabIndex = 1
        Me.btnCreateLabel.Text = "Crear Guia"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(376, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Cotizar"
        '
        'ShippmentReturnList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(160,Byte),Integer), CType(CType(122,Byte),Integer))
        Me.ClientSize = New System.Drawing.Size(544, 228)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "ShippmentReturnList"
        Me.RootElement.ApplyShapeToControl = true
        Me.Text = "Guias de Retorno"
        Me.ThemeName = "Fluent"
        Me.GroupBox2.ResumeLayout(false)
        CType(Me.DataGridViewSrEnvios,System.ComponentModel.ISupportInitialize).EndInit
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        CType(Me.SourceLbl,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ProductIdLbl,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.WarehouseIdLbl,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.SaleOrderIdLbl,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.btnCreateLabel,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Button1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents DataGridViewSrEnvios As DataGridView

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents SourceLbl As Telerik.WinControls.UI.RadLabel
    Friend WithEvents ProductIdLbl As Telerik.WinControls.UI.RadLabel
    Friend WithEvents WarehouseIdLbl As Telerik.WinControls.UI.RadLabel
    Friend WithEvents SaleOrderIdLbl As Telerik.WinControls.UI.RadLabel
    Friend WithEvents Label1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents btnCreateLabel As Telerik.WinControls.UI.RadButton
    Friend WithEvents Button1 As Telerik.WinControls.UI.RadButton
    Friend WithEvents chk As DataGridViewCheckBoxColumn
    Friend WithEvents provider As DataGridViewTextBoxColumn
    Friend WithEvents service_level_name As DataGridViewTextBoxColumn
    Friend WithEvents days As DataGridViewTextBoxColumn
    Friend WithEvents total_pricing As DataGridViewTextBoxColumn
    Friend WithEvents id_rate As DataGridViewTextBoxColumn
End Class
