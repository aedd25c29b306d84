<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaleOrderMasiveLoad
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

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PanelTop = New System.Windows.Forms.Panel()
        Me.GrpConfiguracion = New System.Windows.Forms.GroupBox()
        Me.LblMKP = New Telerik.WinControls.UI.RadLabel()
        Me.CBChannel = New Telerik.WinControls.UI.RadDropDownList()
        Me.LblTipoVenta = New Telerik.WinControls.UI.RadLabel()
        Me.CBSaleOrderType = New Telerik.WinControls.UI.RadDropDownList()
        Me.BtnExcel = New Telerik.WinControls.UI.RadButton()
        Me.LblExcelFile = New Telerik.WinControls.UI.RadLabel()
        Me.GrpOrdenes = New System.Windows.Forms.GroupBox()
        Me.OrdenesDGV = New System.Windows.Forms.DataGridView()
        Me.PanelBottom = New System.Windows.Forms.Panel()
        Me.LblTotal = New Telerik.WinControls.UI.RadLabel()
        Me.BtnGuardar = New Telerik.WinControls.UI.RadButton()
        Me.PanelTop.SuspendLayout()
        Me.GrpConfiguracion.SuspendLayout()
        CType(Me.LblMKP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CBChannel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LblTipoVenta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CBSaleOrderType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LblExcelFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpOrdenes.SuspendLayout()
        CType(Me.OrdenesDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelBottom.SuspendLayout()
        CType(Me.LblTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnGuardar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelTop
        '
        Me.PanelTop.Controls.Add(Me.GrpConfiguracion)
        Me.PanelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTop.Location = New System.Drawing.Point(0, 0)
        Me.PanelTop.Name = "PanelTop"
        Me.PanelTop.Size = New System.Drawing.Size(1100, 80)
        Me.PanelTop.TabIndex = 0
        '
        'GrpConfiguracion
        '
        Me.GrpConfiguracion.Controls.Add(Me.LblMKP)
        Me.GrpConfiguracion.Controls.Add(Me.CBChannel)
        Me.GrpConfiguracion.Controls.Add(Me.LblTipoVenta)
        Me.GrpConfiguracion.Controls.Add(Me.CBSaleOrderType)
        Me.GrpConfiguracion.Controls.Add(Me.BtnExcel)
        Me.GrpConfiguracion.Controls.Add(Me.LblExcelFile)
        Me.GrpConfiguracion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrpConfiguracion.Location = New System.Drawing.Point(0, 0)
        Me.GrpConfiguracion.Name = "GrpConfiguracion"
        Me.GrpConfiguracion.Size = New System.Drawing.Size(1100, 80)
        Me.GrpConfiguracion.TabIndex = 0
        Me.GrpConfiguracion.TabStop = False
        Me.GrpConfiguracion.Text = "Configuración"
        '
        'LblMKP
        '
        Me.LblMKP.Location = New System.Drawing.Point(10, 30)
        Me.LblMKP.Name = "LblMKP"
        Me.LblMKP.Size = New System.Drawing.Size(34, 18)
        Me.LblMKP.TabIndex = 0
        Me.LblMKP.Text = "MKP:"
        '
        'CBChannel
        '
        Me.CBChannel.DropDownAnimationEnabled = True
        Me.CBChannel.DropDownStyle = Telerik.WinControls.RadDropDownStyle.DropDownList
        Me.CBChannel.Location = New System.Drawing.Point(50, 27)
        Me.CBChannel.Name = "CBChannel"
        Me.CBChannel.Size = New System.Drawing.Size(200, 24)
        Me.CBChannel.TabIndex = 1
        '
        'LblTipoVenta
        '
        Me.LblTipoVenta.Location = New System.Drawing.Point(265, 30)
        Me.LblTipoVenta.Name = "LblTipoVenta"
        Me.LblTipoVenta.Size = New System.Drawing.Size(72, 18)
        Me.LblTipoVenta.TabIndex = 2
        Me.LblTipoVenta.Text = "Tipo Venta:"
        '
        'CBSaleOrderType
        '
        Me.CBSaleOrderType.DropDownAnimationEnabled = True
        Me.CBSaleOrderType.DropDownStyle = Telerik.WinControls.RadDropDownStyle.DropDownList
        Me.CBSaleOrderType.Location = New System.Drawing.Point(343, 27)
        Me.CBSaleOrderType.Name = "CBSaleOrderType"
        Me.CBSaleOrderType.Size = New System.Drawing.Size(200, 24)
        Me.CBSaleOrderType.TabIndex = 3
        '
        'BtnExcel
        '
        Me.BtnExcel.Location = New System.Drawing.Point(560, 25)
        Me.BtnExcel.Name = "BtnExcel"
        Me.BtnExcel.Size = New System.Drawing.Size(130, 28)
        Me.BtnExcel.TabIndex = 4
        Me.BtnExcel.Text = "Adjuntar Excel"
        '
        'LblExcelFile
        '
        Me.LblExcelFile.Location = New System.Drawing.Point(700, 30)
        Me.LblExcelFile.Name = "LblExcelFile"
        Me.LblExcelFile.Size = New System.Drawing.Size(390, 18)
        Me.LblExcelFile.TabIndex = 5
        Me.LblExcelFile.Text = "(ningún archivo seleccionado)"
        '
        'GrpOrdenes
        '
        Me.GrpOrdenes.Controls.Add(Me.OrdenesDGV)
        Me.GrpOrdenes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrpOrdenes.Location = New System.Drawing.Point(0, 80)
        Me.GrpOrdenes.Name = "GrpOrdenes"
        Me.GrpOrdenes.Size = New System.Drawing.Size(1100, 570)
        Me.GrpOrdenes.TabIndex = 1
        Me.GrpOrdenes.TabStop = False
        Me.GrpOrdenes.Text = "Órdenes del Excel"
        '
        'OrdenesDGV
        '
        Me.OrdenesDGV.AllowUserToAddRows = False
        Me.OrdenesDGV.AllowUserToDeleteRows = False
        Me.OrdenesDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.OrdenesDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OrdenesDGV.Location = New System.Drawing.Point(3, 18)
        Me.OrdenesDGV.Name = "OrdenesDGV"
        Me.OrdenesDGV.ReadOnly = True
        Me.OrdenesDGV.Size = New System.Drawing.Size(1094, 549)
        Me.OrdenesDGV.TabIndex = 0
        Me.OrdenesDGV.AutoGenerateColumns = False
        '
        'PanelBottom
        '
        Me.PanelBottom.Controls.Add(Me.LblTotal)
        Me.PanelBottom.Controls.Add(Me.BtnGuardar)
        Me.PanelBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottom.Location = New System.Drawing.Point(0, 650)
        Me.PanelBottom.Name = "PanelBottom"
        Me.PanelBottom.Size = New System.Drawing.Size(1100, 40)
        Me.PanelBottom.TabIndex = 2
        '
        'LblTotal
        '
        Me.LblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LblTotal.Location = New System.Drawing.Point(10, 11)
        Me.LblTotal.Name = "LblTotal"
        Me.LblTotal.Size = New System.Drawing.Size(300, 18)
        Me.LblTotal.TabIndex = 0
        Me.LblTotal.Text = "Registros cargados: 0"
        '
        'BtnGuardar
        '
        Me.BtnGuardar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.BtnGuardar.Location = New System.Drawing.Point(970, 7)
        Me.BtnGuardar.Name = "BtnGuardar"
        Me.BtnGuardar.Size = New System.Drawing.Size(120, 28)
        Me.BtnGuardar.TabIndex = 1
        Me.BtnGuardar.Text = "Guardar Órdenes"
        '
        'SaleOrderMasiveLoad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1100, 690)
        Me.Controls.Add(Me.GrpOrdenes)
        Me.Controls.Add(Me.PanelTop)
        Me.Controls.Add(Me.PanelBottom)
        Me.Name = "SaleOrderMasiveLoad"
        Me.RootElement.ApplyShapeToControl = True
        Me.Text = "Carga Masiva de Órdenes"
        Me.ThemeName = "Fluent"
        Me.PanelTop.ResumeLayout(False)
        Me.GrpConfiguracion.ResumeLayout(False)
        CType(Me.LblMKP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CBChannel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LblTipoVenta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CBSaleOrderType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnExcel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LblExcelFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpOrdenes.ResumeLayout(False)
        CType(Me.OrdenesDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelBottom.ResumeLayout(False)
        CType(Me.LblTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnGuardar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelTop As Panel
    Friend WithEvents GrpConfiguracion As GroupBox
    Friend WithEvents LblMKP As Telerik.WinControls.UI.RadLabel
    Friend WithEvents CBChannel As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents LblTipoVenta As Telerik.WinControls.UI.RadLabel
    Friend WithEvents CBSaleOrderType As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents BtnExcel As Telerik.WinControls.UI.RadButton
    Friend WithEvents LblExcelFile As Telerik.WinControls.UI.RadLabel
    Friend WithEvents GrpOrdenes As GroupBox
    Friend WithEvents OrdenesDGV As DataGridView
    Friend WithEvents PanelBottom As Panel
    Friend WithEvents LblTotal As Telerik.WinControls.UI.RadLabel
    Friend WithEvents BtnGuardar As Telerik.WinControls.UI.RadButton
End Class
