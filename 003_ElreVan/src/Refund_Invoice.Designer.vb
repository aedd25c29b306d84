<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Refund_Invoice
    Inherits System.Windows.Forms.Form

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
        Dim RadListDataItem1 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem2 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem3 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem4 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem5 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem6 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem7 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem8 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem9 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem10 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem11 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem12 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem13 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem14 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem15 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem16 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem17 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem18 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem19 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem20 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem21 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem22 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem23 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem24 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem25 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem26 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem27 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem28 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem29 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem30 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem31 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem32 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem33 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem34 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem35 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Refund_Invoice))
        Me.GroupReembolso = New System.Windows.Forms.GroupBox()
        Me.ChbNombre = New Telerik.WinControls.UI.RadCheckBox()
        Me.LabelCorreo = New Telerik.WinControls.UI.RadLabel()
        Me.TexCorreo = New Telerik.WinControls.UI.RadTextBox()
        Me.CmbTipoCuenta = New Telerik.WinControls.UI.RadDropDownList()
        Me.RadLabel10 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel9 = New Telerik.WinControls.UI.RadLabel()
        Me.TexRut = New Telerik.WinControls.UI.RadTextBox()
        Me.CmbBanco = New Telerik.WinControls.UI.RadDropDownList()
        Me.RadLabel15 = New Telerik.WinControls.UI.RadLabel()
        Me.TexNombre = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel18 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel19 = New Telerik.WinControls.UI.RadLabel()
        Me.TexCuentaBancaria = New Telerik.WinControls.UI.RadTextBox()
        Me.DwCantidadDevolver = New System.Windows.Forms.DomainUpDown()
        Me.BtnCancelar = New Telerik.WinControls.UI.RadButton()
        Me.RadLabel13 = New Telerik.WinControls.UI.RadLabel()
        Me.BtnGuardar = New Telerik.WinControls.UI.RadButton()
        Me.Label8 = New Telerik.WinControls.UI.RadLabel()
        Me.FechaBusqueda = New System.Windows.Forms.DateTimePicker()
        Me.TxtObservaciones = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel8 = New Telerik.WinControls.UI.RadLabel()
        Me.CmbDevolucion = New Telerik.WinControls.UI.RadDropDownList()
        Me.CmbReembolso = New Telerik.WinControls.UI.RadDropDownList()
        Me.TxtCantidadDev = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel7 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel4 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel5 = New Telerik.WinControls.UI.RadLabel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TxtPedido = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel14 = New Telerik.WinControls.UI.RadLabel()
        Me.BtnCrear = New Telerik.WinControls.UI.RadButton()
        Me.TxtPrecio = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel12 = New Telerik.WinControls.UI.RadLabel()
        Me.TxtCantidad = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel11 = New Telerik.WinControls.UI.RadLabel()
        Me.TxtProducto = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel6 = New Telerik.WinControls.UI.RadLabel()
        Me.TxtPlataforma = New Telerik.WinControls.UI.RadTextBox()
        Me.TxtCliente = New Telerik.WinControls.UI.RadTextBox()
        Me.TxtFechaVta = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel3 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel2 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.BtnActualizar = New Telerik.WinControls.UI.RadButton()
        Me.Label1 = New Telerik.WinControls.UI.RadLabel()
        Me.SearchTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.Btnbuscar = New Telerik.WinControls.UI.RadButton()
        Me.CmbEstatusSAT = New Telerik.WinControls.UI.RadDropDownList()
        Me.Label11 = New Telerik.WinControls.UI.RadLabel()
        Me.GroupReembolso.SuspendLayout()
        CType(Me.ChbNombre, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelCorreo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TexCorreo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbTipoCuenta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TexRut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TexNombre, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TexCuentaBancaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnCancelar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnGuardar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtObservaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbDevolucion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbReembolso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtCantidadDev, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.TxtPedido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnCrear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPrecio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtCantidad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtProducto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPlataforma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtCliente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFechaVta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.BtnActualizar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SearchTxt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Btnbuscar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbEstatusSAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupReembolso
        '
        Me.GroupReembolso.Controls.Add(Me.ChbNombre)
        Me.GroupReembolso.Controls.Add(Me.LabelCorreo)
        Me.GroupReembolso.Controls.Add(Me.TexCorreo)
        Me.GroupReembolso.Controls.Add(Me.CmbTipoCuenta)
        Me.GroupReembolso.Controls.Add(Me.RadLabel10)
        Me.GroupReembolso.Controls.Add(Me.RadLabel9)
        Me.GroupReembolso.Controls.Add(Me.TexRut)
        Me.GroupReembolso.Controls.Add(Me.CmbBanco)
        Me.GroupReembolso.Controls.Add(Me.RadLabel15)
        Me.GroupReembolso.Controls.Add(Me.TexNombre)
        Me.GroupReembolso.Controls.Add(Me.RadLabel18)
        Me.GroupReembolso.Controls.Add(Me.RadLabel19)
        Me.GroupReembolso.Controls.Add(Me.TexCuentaBancaria)
        Me.GroupReembolso.Controls.Add(Me.DwCantidadDevolver)
        Me.GroupReembolso.Controls.Add(Me.BtnCancelar)
        Me.GroupReembolso.Controls.Add(Me.RadLabel13)
        Me.GroupReembolso.Controls.Add(Me.BtnGuardar)
        Me.GroupReembolso.Controls.Add(Me.Label8)
        Me.GroupReembolso.Controls.Add(Me.FechaBusqueda)
        Me.GroupReembolso.Controls.Add(Me.TxtObservaciones)
        Me.GroupReembolso.Controls.Add(Me.RadLabel8)
        Me.GroupReembolso.Controls.Add(Me.CmbDevolucion)
        Me.GroupReembolso.Controls.Add(Me.CmbReembolso)
        Me.GroupReembolso.Controls.Add(Me.TxtCantidadDev)
        Me.GroupReembolso.Controls.Add(Me.RadLabel7)
        Me.GroupReembolso.Controls.Add(Me.RadLabel4)
        Me.GroupReembolso.Controls.Add(Me.RadLabel5)
        Me.GroupReembolso.Enabled = False
        Me.GroupReembolso.Location = New System.Drawing.Point(342, 9)
        Me.GroupReembolso.Name = "GroupReembolso"
        Me.GroupReembolso.Size = New System.Drawing.Size(646, 332)
        Me.GroupReembolso.TabIndex = 58
        Me.GroupReembolso.TabStop = False
        Me.GroupReembolso.Text = "Datos para Reembolso"
        '
        'ChbNombre
        '
        Me.ChbNombre.Location = New System.Drawing.Point(483, 21)
        Me.ChbNombre.Name = "ChbNombre"
        Me.ChbNombre.Size = New System.Drawing.Size(141, 18)
        Me.ChbNombre.TabIndex = 92
        Me.ChbNombre.Text = "Usar nombre del Pedido"
        Me.ChbNombre.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelCorreo
        '
        Me.LabelCorreo.Location = New System.Drawing.Point(301, 234)
        Me.LabelCorreo.Name = "LabelCorreo"
        Me.LabelCorreo.Size = New System.Drawing.Size(101, 18)
        Me.LabelCorreo.TabIndex = 91
        Me.LabelCorreo.Text = "Correo electronico:"
        Me.LabelCorreo.Visible = False
        '
        'TexCorreo
        '
        Me.TexCorreo.EmbeddedLabelText = "Solo numeros, sin espacios"
        Me.TexCorreo.Location = New System.Drawing.Point(400, 233)
        Me.TexCorreo.MaxLength = 150
        Me.TexCorreo.Name = "TexCorreo"
        Me.TexCorreo.Size = New System.Drawing.Size(224, 20)
        Me.TexCorreo.TabIndex = 90
        Me.TexCorreo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TexCorreo.Visible = False
        '
        'CmbTipoCuenta
        '
        Me.CmbTipoCuenta.DropDownAnimationEnabled = True
        Me.CmbTipoCuenta.DropDownStyle = Telerik.WinControls.RadDropDownStyle.DropDownList
        RadListDataItem1.Text = "CC-Cuenta Corriente"
        RadListDataItem2.Text = "CD-Cuenta Debito"
        RadListDataItem3.Text = "CR-Cuenta Rut"
        RadListDataItem4.Text = "CV-Cuenta a la Vista"
        RadListDataItem5.Text = "OT-Otro"
        Me.CmbTipoCuenta.Items.Add(RadListDataItem1)
        Me.CmbTipoCuenta.Items.Add(RadListDataItem2)
        Me.CmbTipoCuenta.Items.Add(RadListDataItem3)
        Me.CmbTipoCuenta.Items.Add(RadListDataItem4)
        Me.CmbTipoCuenta.Items.Add(RadListDataItem5)
        Me.CmbTipoCuenta.Location = New System.Drawing.Point(400, 121)
        Me.CmbTipoCuenta.Name = "CmbTipoCuenta"
        Me.CmbTipoCuenta.Size = New System.Drawing.Size(224, 20)
        Me.CmbTipoCuenta.TabIndex = 65
        '
        'RadLabel10
        '
        Me.RadLabel10.Location = New System.Drawing.Point(302, 123)
        Me.RadLabel10.Name = "RadLabel10"
        Me.RadLabel10.Size = New System.Drawing.Size(69, 18)
        Me.RadLabel10.TabIndex = 89
        Me.RadLabel10.Text = "Tipo Cuenta:"
        '
        'RadLabel9
        '
        Me.RadLabel9.Location = New System.Drawing.Point(302, 82)
        Me.RadLabel9.Name = "RadLabel9"
        Me.RadLabel9.Size = New System.Drawing.Size(67, 18)
        Me.RadLabel9.TabIndex = 87
        Me.RadLabel9.Text = "RUT Cliente:"
        '
        'TexRut
        '
        Me.TexRut.EmbeddedLabelText = "Solo numeros, sin espacios"
        Me.TexRut.Location = New System.Drawing.Point(400, 82)
        Me.TexRut.MaxLength = 18
        Me.TexRut.Name = "TexRut"
        Me.TexRut.Size = New System.Drawing.Size(224, 20)
        Me.TexRut.TabIndex = 64
        Me.TexRut.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CmbBanco
        '
        Me.CmbBanco.DropDownAnimationEnabled = True
        Me.CmbBanco.DropDownStyle = Telerik.WinControls.RadDropDownStyle.DropDownList
        RadListDataItem6.Text = "001-Banco de Chile"
        RadListDataItem7.Text = "009-Banco Internacional"
        RadListDataItem8.Text = "012-Banco del Estado de Chile (BancoEstado)"
        RadListDataItem9.Text = "014-Scotiabank Chile"
        RadListDataItem10.Text = "016-Banco de Crédito e Inversiones (BCI)"
        RadListDataItem11.Text = "028-Banco BICE" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        RadListDataItem12.Text = "031-HSBC Bank (Chile)"
        RadListDataItem13.Text = "037-Banco Santander-Chile"
        RadListDataItem14.Text = "039-Banco Itaú Chile"
        RadListDataItem15.Text = "049-Banco Security"
        RadListDataItem16.Text = "051-Banco Falabella"
        RadListDataItem17.Text = "053-Banco Ripley"
        RadListDataItem18.Text = "055-Banco Consorcio"
        RadListDataItem19.Text = "059-Banco BTG Pactual Chile"
        RadListDataItem20.Text = "062-Tanner Banco Digital"
        RadListDataItem21.Text = "041-JP Morgan Chase Bank, N. A."
        RadListDataItem22.Text = "060-China Construction Bank, Agencia en Chile"
        RadListDataItem23.Text = "061-Bank of China, Agencia en Chile"
        RadListDataItem24.Text = "998-MercadoPago"
        RadListDataItem25.Text = "999-Otro"
        Me.CmbBanco.Items.Add(RadListDataItem6)
        Me.CmbBanco.Items.Add(RadListDataItem7)
        Me.CmbBanco.Items.Add(RadListDataItem8)
        Me.CmbBanco.Items.Add(RadListDataItem9)
        Me.CmbBanco.Items.Add(RadListDataItem10)
        Me.CmbBanco.Items.Add(RadListDataItem11)
        Me.CmbBanco.Items.Add(RadListDataItem12)
        Me.CmbBanco.Items.Add(RadListDataItem13)
        Me.CmbBanco.Items.Add(RadListDataItem14)
        Me.CmbBanco.Items.Add(RadListDataItem15)
        Me.CmbBanco.Items.Add(RadListDataItem16)
        Me.CmbBanco.Items.Add(RadListDataItem17)
        Me.CmbBanco.Items.Add(RadListDataItem18)
        Me.CmbBanco.Items.Add(RadListDataItem19)
        Me.CmbBanco.Items.Add(RadListDataItem20)
        Me.CmbBanco.Items.Add(RadListDataItem21)
        Me.CmbBanco.Items.Add(RadListDataItem22)
        Me.CmbBanco.Items.Add(RadListDataItem23)
        Me.CmbBanco.Items.Add(RadListDataItem24)
        Me.CmbBanco.Items.Add(RadListDataItem25)
        Me.CmbBanco.Location = New System.Drawing.Point(400, 158)
        Me.CmbBanco.Name = "CmbBanco"
        Me.CmbBanco.Size = New System.Drawing.Size(224, 20)
        Me.CmbBanco.TabIndex = 66
        '
        'RadLabel15
        '
        Me.RadLabel15.Location = New System.Drawing.Point(302, 158)
        Me.RadLabel15.Name = "RadLabel15"
        Me.RadLabel15.Size = New System.Drawing.Size(39, 18)
        Me.RadLabel15.TabIndex = 85
        Me.RadLabel15.Text = "Banco:"
        '
        'TexNombre
        '
        Me.TexNombre.Location = New System.Drawing.Point(400, 50)
        Me.TexNombre.Name = "TexNombre"
        Me.TexNombre.Size = New System.Drawing.Size(224, 20)
        Me.TexNombre.TabIndex = 63
        Me.TexNombre.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RadLabel18
        '
        Me.RadLabel18.Location = New System.Drawing.Point(302, 50)
        Me.RadLabel18.Name = "RadLabel18"
        Me.RadLabel18.Size = New System.Drawing.Size(50, 18)
        Me.RadLabel18.TabIndex = 81
        Me.RadLabel18.Text = "Nombre:"
        '
        'RadLabel19
        '
        Me.RadLabel19.Location = New System.Drawing.Point(301, 195)
        Me.RadLabel19.Name = "RadLabel19"
        Me.RadLabel19.Size = New System.Drawing.Size(89, 18)
        Me.RadLabel19.TabIndex = 83
        Me.RadLabel19.Text = "Cuenta bancaria:"
        '
        'TexCuentaBancaria
        '
        Me.TexCuentaBancaria.EmbeddedLabelText = "Solo numeros, sin espacios"
        Me.TexCuentaBancaria.Location = New System.Drawing.Point(400, 194)
        Me.TexCuentaBancaria.MaxLength = 18
        Me.TexCuentaBancaria.Name = "TexCuentaBancaria"
        Me.TexCuentaBancaria.Size = New System.Drawing.Size(224, 20)
        Me.TexCuentaBancaria.TabIndex = 67
        Me.TexCuentaBancaria.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DwCantidadDevolver
        '
        Me.DwCantidadDevolver.Location = New System.Drawing.Point(125, 121)
        Me.DwCantidadDevolver.Name = "DwCantidadDevolver"
        Me.DwCantidadDevolver.ReadOnly = True
        Me.DwCantidadDevolver.Size = New System.Drawing.Size(161, 20)
        Me.DwCantidadDevolver.TabIndex = 60
        Me.DwCantidadDevolver.Text = "----------"
        Me.DwCantidadDevolver.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DwCantidadDevolver.Wrap = True
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Image = Global.ElreVan.My.Resources.Resources.cancel_16px
        Me.BtnCancelar.Location = New System.Drawing.Point(196, 300)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(70, 21)
        Me.BtnCancelar.TabIndex = 68
        Me.BtnCancelar.Text = "Cancelar"
        Me.BtnCancelar.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'RadLabel13
        '
        Me.RadLabel13.Location = New System.Drawing.Point(12, 121)
        Me.RadLabel13.Name = "RadLabel13"
        Me.RadLabel13.Size = New System.Drawing.Size(89, 18)
        Me.RadLabel13.TabIndex = 69
        Me.RadLabel13.Text = "Piezas Devolver :"
        '
        'BtnGuardar
        '
        Me.BtnGuardar.Image = Global.ElreVan.My.Resources.Resources.disk
        Me.BtnGuardar.Location = New System.Drawing.Point(400, 300)
        Me.BtnGuardar.Name = "BtnGuardar"
        Me.BtnGuardar.Size = New System.Drawing.Size(70, 21)
        Me.BtnGuardar.TabIndex = 69
        Me.BtnGuardar.Text = "Guardar"
        Me.BtnGuardar.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(11, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(99, 18)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Fecha de Solicitud:"
        '
        'FechaBusqueda
        '
        Me.FechaBusqueda.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FechaBusqueda.Enabled = False
        Me.FechaBusqueda.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.FechaBusqueda.Location = New System.Drawing.Point(125, 21)
        Me.FechaBusqueda.Name = "FechaBusqueda"
        Me.FechaBusqueda.Size = New System.Drawing.Size(161, 20)
        Me.FechaBusqueda.TabIndex = 20
        Me.FechaBusqueda.Value = New Date(2023, 2, 14, 11, 44, 56, 0)
        '
        'TxtObservaciones
        '
        Me.TxtObservaciones.Location = New System.Drawing.Point(125, 190)
        Me.TxtObservaciones.Multiline = True
        Me.TxtObservaciones.Name = "TxtObservaciones"
        Me.TxtObservaciones.RootElement.StretchVertically = True
        Me.TxtObservaciones.Size = New System.Drawing.Size(162, 88)
        Me.TxtObservaciones.TabIndex = 62
        Me.TxtObservaciones.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RadLabel8
        '
        Me.RadLabel8.Location = New System.Drawing.Point(11, 209)
        Me.RadLabel8.Name = "RadLabel8"
        Me.RadLabel8.Size = New System.Drawing.Size(81, 18)
        Me.RadLabel8.TabIndex = 61
        Me.RadLabel8.Text = "Observaciones:"
        '
        'CmbDevolucion
        '
        Me.CmbDevolucion.DropDownAnimationEnabled = True
        Me.CmbDevolucion.DropDownStyle = Telerik.WinControls.RadDropDownStyle.DropDownList
        RadListDataItem26.Text = "T-TOTAL"
        RadListDataItem27.Text = "P-PARCIAL"
        RadListDataItem28.Text = "C-COMPENSACION"
        RadListDataItem29.Text = "E-ENVIO"
        RadListDataItem30.Text = "O-OTRO"
        Me.CmbDevolucion.Items.Add(RadListDataItem26)
        Me.CmbDevolucion.Items.Add(RadListDataItem27)
        Me.CmbDevolucion.Items.Add(RadListDataItem28)
        Me.CmbDevolucion.Items.Add(RadListDataItem29)
        Me.CmbDevolucion.Items.Add(RadListDataItem30)
        Me.CmbDevolucion.Location = New System.Drawing.Point(125, 50)
        Me.CmbDevolucion.Name = "CmbDevolucion"
        Me.CmbDevolucion.Size = New System.Drawing.Size(162, 20)
        Me.CmbDevolucion.TabIndex = 58
        '
        'CmbReembolso
        '
        Me.CmbReembolso.DropDownAnimationEnabled = True
        Me.CmbReembolso.DropDownStyle = Telerik.WinControls.RadDropDownStyle.DropDownList
        RadListDataItem31.Text = "01-MERCADO PAGO"
        RadListDataItem32.Text = "02-TRANSFERENCIA"
        Me.CmbReembolso.Items.Add(RadListDataItem31)
        Me.CmbReembolso.Items.Add(RadListDataItem32)
        Me.CmbReembolso.Location = New System.Drawing.Point(125, 158)
        Me.CmbReembolso.Name = "CmbReembolso"
        Me.CmbReembolso.Size = New System.Drawing.Size(162, 20)
        Me.CmbReembolso.TabIndex = 61
        '
        'TxtCantidadDev
        '
        Me.TxtCantidadDev.Enabled = False
        Me.TxtCantidadDev.Location = New System.Drawing.Point(125, 81)
        Me.TxtCantidadDev.Name = "TxtCantidadDev"
        Me.TxtCantidadDev.Size = New System.Drawing.Size(162, 20)
        Me.TxtCantidadDev.TabIndex = 59
        Me.TxtCantidadDev.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RadLabel7
        '
        Me.RadLabel7.Location = New System.Drawing.Point(11, 82)
        Me.RadLabel7.Name = "RadLabel7"
        Me.RadLabel7.Size = New System.Drawing.Size(107, 18)
        Me.RadLabel7.TabIndex = 59
        Me.RadLabel7.Text = "Monto a Devolver $:"
        '
        'RadLabel4
        '
        Me.RadLabel4.Location = New System.Drawing.Point(11, 158)
        Me.RadLabel4.Name = "RadLabel4"
        Me.RadLabel4.Size = New System.Drawing.Size(107, 18)
        Me.RadLabel4.TabIndex = 56
        Me.RadLabel4.Text = "Método Reembolso:"
        '
        'RadLabel5
        '
        Me.RadLabel5.Location = New System.Drawing.Point(11, 50)
        Me.RadLabel5.Name = "RadLabel5"
        Me.RadLabel5.Size = New System.Drawing.Size(90, 18)
        Me.RadLabel5.TabIndex = 57
        Me.RadLabel5.Text = "Tipo Devolución:"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TxtPedido)
        Me.GroupBox5.Controls.Add(Me.RadLabel14)
        Me.GroupBox5.Controls.Add(Me.BtnCrear)
        Me.GroupBox5.Controls.Add(Me.TxtPrecio)
        Me.GroupBox5.Controls.Add(Me.RadLabel12)
        Me.GroupBox5.Controls.Add(Me.TxtCantidad)
        Me.GroupBox5.Controls.Add(Me.RadLabel11)
        Me.GroupBox5.Controls.Add(Me.TxtProducto)
        Me.GroupBox5.Controls.Add(Me.RadLabel6)
        Me.GroupBox5.Controls.Add(Me.TxtPlataforma)
        Me.GroupBox5.Controls.Add(Me.TxtCliente)
        Me.GroupBox5.Controls.Add(Me.TxtFechaVta)
        Me.GroupBox5.Controls.Add(Me.RadLabel3)
        Me.GroupBox5.Controls.Add(Me.RadLabel2)
        Me.GroupBox5.Controls.Add(Me.RadLabel1)
        Me.GroupBox5.Location = New System.Drawing.Point(13, 55)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(319, 286)
        Me.GroupBox5.TabIndex = 57
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Datos Pedido"
        '
        'TxtPedido
        '
        Me.TxtPedido.Enabled = False
        Me.TxtPedido.Location = New System.Drawing.Point(112, 25)
        Me.TxtPedido.Name = "TxtPedido"
        Me.TxtPedido.ReadOnly = True
        Me.TxtPedido.Size = New System.Drawing.Size(192, 20)
        Me.TxtPedido.TabIndex = 75
        Me.TxtPedido.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadLabel14
        '
        Me.RadLabel14.Location = New System.Drawing.Point(15, 26)
        Me.RadLabel14.Name = "RadLabel14"
        Me.RadLabel14.Size = New System.Drawing.Size(87, 18)
        Me.RadLabel14.TabIndex = 74
        Me.RadLabel14.Text = "Num de Pedido:"
        '
        'BtnCrear
        '
        Me.BtnCrear.Location = New System.Drawing.Point(193, 254)
        Me.BtnCrear.Name = "BtnCrear"
        Me.BtnCrear.Size = New System.Drawing.Size(110, 21)
        Me.BtnCrear.TabIndex = 73
        Me.BtnCrear.Text = "Crear Reembolso"
        '
        'TxtPrecio
        '
        Me.TxtPrecio.Enabled = False
        Me.TxtPrecio.Location = New System.Drawing.Point(112, 143)
        Me.TxtPrecio.Name = "TxtPrecio"
        Me.TxtPrecio.ReadOnly = True
        Me.TxtPrecio.RootElement.StretchVertically = True
        Me.TxtPrecio.Size = New System.Drawing.Size(192, 20)
        Me.TxtPrecio.TabIndex = 72
        Me.TxtPrecio.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadLabel12
        '
        Me.RadLabel12.Location = New System.Drawing.Point(15, 144)
        Me.RadLabel12.Name = "RadLabel12"
        Me.RadLabel12.Size = New System.Drawing.Size(89, 18)
        Me.RadLabel12.TabIndex = 71
        Me.RadLabel12.Text = "Precio Unitario$:"
        '
        'TxtCantidad
        '
        Me.TxtCantidad.Enabled = False
        Me.TxtCantidad.Location = New System.Drawing.Point(112, 119)
        Me.TxtCantidad.Name = "TxtCantidad"
        Me.TxtCantidad.ReadOnly = True
        Me.TxtCantidad.Size = New System.Drawing.Size(192, 20)
        Me.TxtCantidad.TabIndex = 70
        Me.TxtCantidad.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadLabel11
        '
        Me.RadLabel11.Location = New System.Drawing.Point(15, 120)
        Me.RadLabel11.Name = "RadLabel11"
        Me.RadLabel11.Size = New System.Drawing.Size(54, 18)
        Me.RadLabel11.TabIndex = 69
        Me.RadLabel11.Text = "Cantidad:"
        '
        'TxtProducto
        '
        Me.TxtProducto.Enabled = False
        Me.TxtProducto.Location = New System.Drawing.Point(111, 167)
        Me.TxtProducto.Multiline = True
        Me.TxtProducto.Name = "TxtProducto"
        Me.TxtProducto.ReadOnly = True
        Me.TxtProducto.RootElement.StretchVertically = True
        Me.TxtProducto.Size = New System.Drawing.Size(192, 59)
        Me.TxtProducto.TabIndex = 68
        Me.TxtProducto.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadLabel6
        '
        Me.RadLabel6.Location = New System.Drawing.Point(14, 168)
        Me.RadLabel6.Name = "RadLabel6"
        Me.RadLabel6.Size = New System.Drawing.Size(54, 18)
        Me.RadLabel6.TabIndex = 67
        Me.RadLabel6.Text = "Producto:"
        '
        'TxtPlataforma
        '
        Me.TxtPlataforma.Enabled = False
        Me.TxtPlataforma.Location = New System.Drawing.Point(112, 72)
        Me.TxtPlataforma.Name = "TxtPlataforma"
        Me.TxtPlataforma.ReadOnly = True
        Me.TxtPlataforma.Size = New System.Drawing.Size(192, 20)
        Me.TxtPlataforma.TabIndex = 65
        Me.TxtPlataforma.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtCliente
        '
        Me.TxtCliente.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtCliente.Enabled = False
        Me.TxtCliente.Location = New System.Drawing.Point(112, 95)
        Me.TxtCliente.Name = "TxtCliente"
        Me.TxtCliente.ReadOnly = True
        Me.TxtCliente.Size = New System.Drawing.Size(192, 20)
        Me.TxtCliente.TabIndex = 66
        Me.TxtCliente.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtFechaVta
        '
        Me.TxtFechaVta.Enabled = False
        Me.TxtFechaVta.Location = New System.Drawing.Point(112, 49)
        Me.TxtFechaVta.Name = "TxtFechaVta"
        Me.TxtFechaVta.ReadOnly = True
        Me.TxtFechaVta.Size = New System.Drawing.Size(192, 20)
        Me.TxtFechaVta.TabIndex = 64
        Me.TxtFechaVta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadLabel3
        '
        Me.RadLabel3.Location = New System.Drawing.Point(15, 96)
        Me.RadLabel3.Name = "RadLabel3"
        Me.RadLabel3.Size = New System.Drawing.Size(88, 18)
        Me.RadLabel3.TabIndex = 63
        Me.RadLabel3.Text = "Nombre Cliente:"
        '
        'RadLabel2
        '
        Me.RadLabel2.Location = New System.Drawing.Point(15, 73)
        Me.RadLabel2.Name = "RadLabel2"
        Me.RadLabel2.Size = New System.Drawing.Size(63, 18)
        Me.RadLabel2.TabIndex = 62
        Me.RadLabel2.Text = "Plataforma:"
        '
        'RadLabel1
        '
        Me.RadLabel1.Location = New System.Drawing.Point(15, 50)
        Me.RadLabel1.Name = "RadLabel1"
        Me.RadLabel1.Size = New System.Drawing.Size(85, 18)
        Me.RadLabel1.TabIndex = 61
        Me.RadLabel1.Text = "Fecha de Venta:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.BtnActualizar)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.SearchTxt)
        Me.GroupBox3.Controls.Add(Me.Btnbuscar)
        Me.GroupBox3.Controls.Add(Me.CmbEstatusSAT)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(13, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(319, 48)
        Me.GroupBox3.TabIndex = 56
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Busqueda"
        '
        'BtnActualizar
        '
        Me.BtnActualizar.Image = Global.ElreVan.My.Resources.Resources.arrow_undo
        Me.BtnActualizar.ImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtnActualizar.Location = New System.Drawing.Point(288, 21)
        Me.BtnActualizar.Name = "BtnActualizar"
        Me.BtnActualizar.Size = New System.Drawing.Size(20, 20)
        Me.BtnActualizar.TabIndex = 40
        Me.BtnActualizar.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(11, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 18)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Pedido Merch:"
        '
        'SearchTxt
        '
        Me.SearchTxt.Location = New System.Drawing.Point(92, 20)
        Me.SearchTxt.Name = "SearchTxt"
        Me.SearchTxt.Size = New System.Drawing.Size(163, 20)
        Me.SearchTxt.TabIndex = 38
        '
        'Btnbuscar
        '
        Me.Btnbuscar.Image = Global.ElreVan.My.Resources.Resources.if_Find_132785
        Me.Btnbuscar.Location = New System.Drawing.Point(262, 20)
        Me.Btnbuscar.Name = "Btnbuscar"
        Me.Btnbuscar.Size = New System.Drawing.Size(20, 20)
        Me.Btnbuscar.TabIndex = 39
        '
        'CmbEstatusSAT
        '
        Me.CmbEstatusSAT.DropDownAnimationEnabled = True
        Me.CmbEstatusSAT.DropDownStyle = Telerik.WinControls.RadDropDownStyle.DropDownList
        RadListDataItem33.Text = "--Todos--"
        RadListDataItem34.Text = "Afecta"
        RadListDataItem35.Text = "No Afecta"
        Me.CmbEstatusSAT.Items.Add(RadListDataItem33)
        Me.CmbEstatusSAT.Items.Add(RadListDataItem34)
        Me.CmbEstatusSAT.Items.Add(RadListDataItem35)
        Me.CmbEstatusSAT.Location = New System.Drawing.Point(215, 280)
        Me.CmbEstatusSAT.Name = "CmbEstatusSAT"
        Me.CmbEstatusSAT.Size = New System.Drawing.Size(121, 20)
        Me.CmbEstatusSAT.TabIndex = 35
        '
        'Label11
        '
        Me.Label11.Enabled = False
        Me.Label11.Location = New System.Drawing.Point(143, 282)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 18)
        Me.Label11.TabIndex = 34
        Me.Label11.Text = "Estatus SAT"
        '
        'Refund_Invoice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSalmon
        Me.ClientSize = New System.Drawing.Size(1013, 360)
        Me.Controls.Add(Me.GroupReembolso)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Refund_Invoice"
        Me.Text = "Reembolsos"
        Me.GroupReembolso.ResumeLayout(False)
        Me.GroupReembolso.PerformLayout()
        CType(Me.ChbNombre, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelCorreo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TexCorreo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbTipoCuenta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TexRut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TexNombre, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TexCuentaBancaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnCancelar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnGuardar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtObservaciones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbDevolucion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbReembolso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtCantidadDev, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.TxtPedido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnCrear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPrecio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtCantidad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtProducto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPlataforma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtCliente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFechaVta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.BtnActualizar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SearchTxt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Btnbuscar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbEstatusSAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupReembolso As GroupBox
    Friend WithEvents DwCantidadDevolver As DomainUpDown
    Friend WithEvents BtnCancelar As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadLabel13 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents BtnGuardar As Telerik.WinControls.UI.RadButton
    Friend WithEvents Label8 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents FechaBusqueda As DateTimePicker
    Friend WithEvents TxtObservaciones As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel8 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents CmbDevolucion As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents CmbReembolso As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents TxtCantidadDev As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel7 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel4 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel5 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents TxtPedido As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel14 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents BtnCrear As Telerik.WinControls.UI.RadButton
    Friend WithEvents TxtPrecio As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel12 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TxtCantidad As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel11 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TxtProducto As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel6 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TxtPlataforma As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents TxtCliente As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents TxtFechaVta As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel3 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel2 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents BtnActualizar As Telerik.WinControls.UI.RadButton
    Friend WithEvents Label1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents SearchTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents Btnbuscar As Telerik.WinControls.UI.RadButton
    Friend WithEvents CmbEstatusSAT As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents Label11 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents CmbTipoCuenta As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents RadLabel10 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel9 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TexRut As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents CmbBanco As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents RadLabel15 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TexNombre As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel18 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel19 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TexCuentaBancaria As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents LabelCorreo As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TexCorreo As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents ChbNombre As Telerik.WinControls.UI.RadCheckBox
End Class
