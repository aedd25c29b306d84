<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClienteDatosBsale
    Inherits System.Windows.Forms.Form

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
        Dim RadListDataItem1 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem2 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem3 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem4 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem5 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem6 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ClienteDatosBsale))
        Me.GroupFac = New System.Windows.Forms.GroupBox()
        Me.RadLabel8 = New Telerik.WinControls.UI.RadLabel()
        Me.TexTelefono = New Telerik.WinControls.UI.RadTextBox()
        Me.TexMail = New Telerik.WinControls.UI.RadMaskedEditBox()
        Me.RadLabel2 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel6 = New Telerik.WinControls.UI.RadLabel()
        Me.TexComentario = New Telerik.WinControls.UI.RadTextBox()
        Me.GroupAlta2 = New System.Windows.Forms.GroupBox()
        Me.RadLabel11 = New Telerik.WinControls.UI.RadLabel()
        Me.TexCiudad = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel12 = New Telerik.WinControls.UI.RadLabel()
        Me.TexComuna = New Telerik.WinControls.UI.RadTextBox()
        Me.GroupAlta = New System.Windows.Forms.GroupBox()
        Me.RadLabel10 = New Telerik.WinControls.UI.RadLabel()
        Me.TexApellido = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel4 = New Telerik.WinControls.UI.RadLabel()
        Me.TexName = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel7 = New Telerik.WinControls.UI.RadLabel()
        Me.TexGiro = New Telerik.WinControls.UI.RadTextBox()
        Me.BtnBuscar = New Telerik.WinControls.UI.RadButton()
        Me.RadLabel5 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel3 = New Telerik.WinControls.UI.RadLabel()
        Me.TexAddress = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel()
        Me.TexRut = New Telerik.WinControls.UI.RadTextBox()
        Me.TexRazonSocial = New Telerik.WinControls.UI.RadTextBox()
        Me.BtnCancelar = New Telerik.WinControls.UI.RadButton()
        Me.BtnAgregarCliente = New Telerik.WinControls.UI.RadButton()
        Me.TexId = New Telerik.WinControls.UI.RadLabel()
        Me.CmbFormaPago = New Telerik.WinControls.UI.RadDropDownList()
        Me.RadLabel9 = New Telerik.WinControls.UI.RadLabel()
        Me.GroupFac.SuspendLayout()
        CType(Me.RadLabel8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TexTelefono, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TexMail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TexComentario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupAlta2.SuspendLayout()
        CType(Me.RadLabel11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TexCiudad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TexComuna, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupAlta.SuspendLayout()
        CType(Me.RadLabel10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TexApellido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TexName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TexGiro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnBuscar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TexAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TexRut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TexRazonSocial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnCancelar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnAgregarCliente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TexId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbFormaPago, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupFac
        '
        Me.GroupFac.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupFac.Controls.Add(Me.RadLabel8)
        Me.GroupFac.Controls.Add(Me.TexTelefono)
        Me.GroupFac.Controls.Add(Me.TexMail)
        Me.GroupFac.Controls.Add(Me.RadLabel2)
        Me.GroupFac.Controls.Add(Me.RadLabel6)
        Me.GroupFac.Controls.Add(Me.TexComentario)
        Me.GroupFac.Location = New System.Drawing.Point(411, 129)
        Me.GroupFac.Name = "GroupFac"
        Me.GroupFac.Size = New System.Drawing.Size(399, 160)
        Me.GroupFac.TabIndex = 38
        Me.GroupFac.TabStop = False
        Me.GroupFac.Text = "Datos Extras"
        '
        'RadLabel8
        '
        Me.RadLabel8.Location = New System.Drawing.Point(15, 22)
        Me.RadLabel8.Name = "RadLabel8"
        Me.RadLabel8.Size = New System.Drawing.Size(50, 18)
        Me.RadLabel8.TabIndex = 49
        Me.RadLabel8.Text = "Telefono"
        '
        'TexTelefono
        '
        Me.TexTelefono.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TexTelefono.Location = New System.Drawing.Point(103, 21)
        Me.TexTelefono.MaxLength = 30
        Me.TexTelefono.Name = "TexTelefono"
        Me.TexTelefono.Size = New System.Drawing.Size(282, 20)
        Me.TexTelefono.TabIndex = 48
        '
        'TexMail
        '
        Me.TexMail.Location = New System.Drawing.Point(103, 54)
        Me.TexMail.MaskType = Telerik.WinControls.UI.MaskType.EMail
        Me.TexMail.Name = "TexMail"
        Me.TexMail.Size = New System.Drawing.Size(282, 20)
        Me.TexMail.TabIndex = 42
        Me.TexMail.TabStop = False
        '
        'RadLabel2
        '
        Me.RadLabel2.Location = New System.Drawing.Point(14, 54)
        Me.RadLabel2.Name = "RadLabel2"
        Me.RadLabel2.Size = New System.Drawing.Size(37, 18)
        Me.RadLabel2.TabIndex = 43
        Me.RadLabel2.Text = "E-mail"
        '
        'RadLabel6
        '
        Me.RadLabel6.Location = New System.Drawing.Point(14, 105)
        Me.RadLabel6.Name = "RadLabel6"
        Me.RadLabel6.Size = New System.Drawing.Size(65, 18)
        Me.RadLabel6.TabIndex = 41
        Me.RadLabel6.Text = "Comentario"
        '
        'TexComentario
        '
        Me.TexComentario.Location = New System.Drawing.Point(103, 89)
        Me.TexComentario.MaxLength = 2000
        Me.TexComentario.Multiline = True
        Me.TexComentario.Name = "TexComentario"
        '
        '
        '
        Me.TexComentario.RootElement.StretchVertically = True
        Me.TexComentario.Size = New System.Drawing.Size(282, 49)
        Me.TexComentario.TabIndex = 40
        '
        'GroupAlta2
        '
        Me.GroupAlta2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupAlta2.Controls.Add(Me.RadLabel9)
        Me.GroupAlta2.Controls.Add(Me.CmbFormaPago)
        Me.GroupAlta2.Controls.Add(Me.RadLabel11)
        Me.GroupAlta2.Controls.Add(Me.TexCiudad)
        Me.GroupAlta2.Controls.Add(Me.RadLabel12)
        Me.GroupAlta2.Controls.Add(Me.TexComuna)
        Me.GroupAlta2.Location = New System.Drawing.Point(411, 3)
        Me.GroupAlta2.Name = "GroupAlta2"
        Me.GroupAlta2.Size = New System.Drawing.Size(399, 120)
        Me.GroupAlta2.TabIndex = 37
        Me.GroupAlta2.TabStop = False
        Me.GroupAlta2.Text = " "
        '
        'RadLabel11
        '
        Me.RadLabel11.Location = New System.Drawing.Point(14, 52)
        Me.RadLabel11.Name = "RadLabel11"
        Me.RadLabel11.Size = New System.Drawing.Size(49, 18)
        Me.RadLabel11.TabIndex = 47
        Me.RadLabel11.Text = "* Ciudad"
        '
        'TexCiudad
        '
        Me.TexCiudad.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TexCiudad.Location = New System.Drawing.Point(103, 51)
        Me.TexCiudad.MaxLength = 80
        Me.TexCiudad.Name = "TexCiudad"
        Me.TexCiudad.Size = New System.Drawing.Size(282, 20)
        Me.TexCiudad.TabIndex = 46
        '
        'RadLabel12
        '
        Me.RadLabel12.Location = New System.Drawing.Point(14, 20)
        Me.RadLabel12.Name = "RadLabel12"
        Me.RadLabel12.Size = New System.Drawing.Size(56, 18)
        Me.RadLabel12.TabIndex = 45
        Me.RadLabel12.Text = "* Comuna"
        '
        'TexComuna
        '
        Me.TexComuna.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TexComuna.Location = New System.Drawing.Point(103, 19)
        Me.TexComuna.MaxLength = 80
        Me.TexComuna.Name = "TexComuna"
        Me.TexComuna.Size = New System.Drawing.Size(282, 20)
        Me.TexComuna.TabIndex = 44
        '
        'GroupAlta
        '
        Me.GroupAlta.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupAlta.Controls.Add(Me.RadLabel10)
        Me.GroupAlta.Controls.Add(Me.TexApellido)
        Me.GroupAlta.Controls.Add(Me.RadLabel4)
        Me.GroupAlta.Controls.Add(Me.TexName)
        Me.GroupAlta.Controls.Add(Me.RadLabel7)
        Me.GroupAlta.Controls.Add(Me.TexGiro)
        Me.GroupAlta.Controls.Add(Me.BtnBuscar)
        Me.GroupAlta.Controls.Add(Me.RadLabel5)
        Me.GroupAlta.Controls.Add(Me.RadLabel3)
        Me.GroupAlta.Controls.Add(Me.TexAddress)
        Me.GroupAlta.Controls.Add(Me.RadLabel1)
        Me.GroupAlta.Controls.Add(Me.TexRut)
        Me.GroupAlta.Controls.Add(Me.TexRazonSocial)
        Me.GroupAlta.Location = New System.Drawing.Point(1, 3)
        Me.GroupAlta.Name = "GroupAlta"
        Me.GroupAlta.Size = New System.Drawing.Size(404, 286)
        Me.GroupAlta.TabIndex = 36
        Me.GroupAlta.TabStop = False
        Me.GroupAlta.Text = "Datos del Cliente (Nuevo)"
        '
        'RadLabel10
        '
        Me.RadLabel10.Location = New System.Drawing.Point(17, 158)
        Me.RadLabel10.Name = "RadLabel10"
        Me.RadLabel10.Size = New System.Drawing.Size(62, 18)
        Me.RadLabel10.TabIndex = 43
        Me.RadLabel10.Text = "   Apellidos"
        '
        'TexApellido
        '
        Me.TexApellido.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TexApellido.Location = New System.Drawing.Point(106, 157)
        Me.TexApellido.MaxLength = 100
        Me.TexApellido.Name = "TexApellido"
        Me.TexApellido.Size = New System.Drawing.Size(282, 20)
        Me.TexApellido.TabIndex = 42
        '
        'RadLabel4
        '
        Me.RadLabel4.Location = New System.Drawing.Point(17, 126)
        Me.RadLabel4.Name = "RadLabel4"
        Me.RadLabel4.Size = New System.Drawing.Size(62, 18)
        Me.RadLabel4.TabIndex = 41
        Me.RadLabel4.Text = "   Nombres"
        '
        'TexName
        '
        Me.TexName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TexName.Location = New System.Drawing.Point(106, 125)
        Me.TexName.MaxLength = 100
        Me.TexName.Name = "TexName"
        '
        '
        '
        Me.TexName.RootElement.StretchVertically = True
        Me.TexName.Size = New System.Drawing.Size(282, 20)
        Me.TexName.TabIndex = 40
        '
        'RadLabel7
        '
        Me.RadLabel7.Location = New System.Drawing.Point(19, 92)
        Me.RadLabel7.Name = "RadLabel7"
        Me.RadLabel7.Size = New System.Drawing.Size(35, 18)
        Me.RadLabel7.TabIndex = 39
        Me.RadLabel7.Text = "* Giro"
        '
        'TexGiro
        '
        Me.TexGiro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TexGiro.Location = New System.Drawing.Point(108, 91)
        Me.TexGiro.MaxLength = 100
        Me.TexGiro.Name = "TexGiro"
        Me.TexGiro.Size = New System.Drawing.Size(282, 20)
        Me.TexGiro.TabIndex = 38
        '
        'BtnBuscar
        '
        Me.BtnBuscar.Image = My.Resources.Resources.if_Find_132785
        Me.BtnBuscar.Location = New System.Drawing.Point(367, 25)
        Me.BtnBuscar.Name = "BtnBuscar"
        Me.BtnBuscar.Size = New System.Drawing.Size(23, 18)
        Me.BtnBuscar.TabIndex = 36
        Me.BtnBuscar.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'RadLabel5
        '
        Me.RadLabel5.Location = New System.Drawing.Point(19, 61)
        Me.RadLabel5.Name = "RadLabel5"
        Me.RadLabel5.Size = New System.Drawing.Size(80, 18)
        Me.RadLabel5.TabIndex = 35
        Me.RadLabel5.Text = "*  Razon Social"
        '
        'RadLabel3
        '
        Me.RadLabel3.Location = New System.Drawing.Point(19, 201)
        Me.RadLabel3.Name = "RadLabel3"
        Me.RadLabel3.Size = New System.Drawing.Size(61, 18)
        Me.RadLabel3.TabIndex = 31
        Me.RadLabel3.Text = "* Dirección"
        '
        'TexAddress
        '
        Me.TexAddress.Location = New System.Drawing.Point(106, 188)
        Me.TexAddress.Multiline = True
        Me.TexAddress.Name = "TexAddress"
        '
        '
        '
        Me.TexAddress.RootElement.StretchVertically = True
        Me.TexAddress.Size = New System.Drawing.Size(282, 59)
        Me.TexAddress.TabIndex = 4
        '
        'RadLabel1
        '
        Me.RadLabel1.Location = New System.Drawing.Point(19, 27)
        Me.RadLabel1.Name = "RadLabel1"
        Me.RadLabel1.Size = New System.Drawing.Size(34, 18)
        Me.RadLabel1.TabIndex = 31
        Me.RadLabel1.Text = "* RUT"
        '
        'TexRut
        '
        Me.TexRut.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TexRut.Location = New System.Drawing.Point(108, 26)
        Me.TexRut.MaxLength = 20
        Me.TexRut.Name = "TexRut"
        Me.TexRut.Size = New System.Drawing.Size(253, 20)
        Me.TexRut.TabIndex = 1
        '
        'TexRazonSocial
        '
        Me.TexRazonSocial.Location = New System.Drawing.Point(108, 60)
        Me.TexRazonSocial.MaxLength = 200
        Me.TexRazonSocial.Multiline = True
        Me.TexRazonSocial.Name = "TexRazonSocial"
        '
        '
        '
        Me.TexRazonSocial.RootElement.StretchVertically = True
        Me.TexRazonSocial.Size = New System.Drawing.Size(282, 20)
        Me.TexRazonSocial.TabIndex = 2
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Image = My.Resources.Resources.cancel_16px
        Me.BtnCancelar.Location = New System.Drawing.Point(528, 315)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(72, 23)
        Me.BtnCancelar.TabIndex = 40
        Me.BtnCancelar.Text = "Cancelar"
        Me.BtnCancelar.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnAgregarCliente
        '
        Me.BtnAgregarCliente.Image = My.Resources.Resources.building_add
        Me.BtnAgregarCliente.Location = New System.Drawing.Point(215, 315)
        Me.BtnAgregarCliente.Name = "BtnAgregarCliente"
        Me.BtnAgregarCliente.Size = New System.Drawing.Size(72, 23)
        Me.BtnAgregarCliente.TabIndex = 39
        Me.BtnAgregarCliente.Text = "Procesar"
        Me.BtnAgregarCliente.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TexId
        '
        Me.TexId.Location = New System.Drawing.Point(39, 317)
        Me.TexId.Name = "TexId"
        Me.TexId.Size = New System.Drawing.Size(16, 18)
        Me.TexId.TabIndex = 41
        Me.TexId.Text = "Id"
        Me.TexId.Visible = False
        '
        'CmbFormaPago
        '
        Me.CmbFormaPago.DropDownAnimationEnabled = True
        Me.CmbFormaPago.DropDownStyle = Telerik.WinControls.RadDropDownStyle.DropDownList
        RadListDataItem1.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        RadListDataItem1.Text = "  1-CONTADO"
        RadListDataItem2.Text = "  2-TARJETA DE CREDITO"
        RadListDataItem3.Text = "  6-TARJETA DE DEBITO"
        RadListDataItem4.Text = "  8-TRANSFERENCIA BANCARIA"
        RadListDataItem5.Text = "10-WEBPAY"
        RadListDataItem6.Text = "13-MERCADO PAGO"
        Me.CmbFormaPago.Items.Add(RadListDataItem1)
        Me.CmbFormaPago.Items.Add(RadListDataItem2)
        Me.CmbFormaPago.Items.Add(RadListDataItem3)
        Me.CmbFormaPago.Items.Add(RadListDataItem4)
        Me.CmbFormaPago.Items.Add(RadListDataItem5)
        Me.CmbFormaPago.Items.Add(RadListDataItem6)
        Me.CmbFormaPago.Location = New System.Drawing.Point(103, 82)
        Me.CmbFormaPago.Name = "CmbFormaPago"
        Me.CmbFormaPago.Size = New System.Drawing.Size(282, 20)
        Me.CmbFormaPago.TabIndex = 48
        '
        'RadLabel9
        '
        Me.RadLabel9.Location = New System.Drawing.Point(14, 84)
        Me.RadLabel9.Name = "RadLabel9"
        Me.RadLabel9.Size = New System.Drawing.Size(90, 18)
        Me.RadLabel9.TabIndex = 49
        Me.RadLabel9.Text = "* Forma de Pago"
        '
        'ClienteDatosBsale
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.RosyBrown
        Me.ClientSize = New System.Drawing.Size(815, 357)
        Me.Controls.Add(Me.TexId)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnAgregarCliente)
        Me.Controls.Add(Me.GroupAlta)
        Me.Controls.Add(Me.GroupFac)
        Me.Controls.Add(Me.GroupAlta2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ClienteDatosBsale"
        Me.Text = "Datos del Cliente"
        Me.GroupFac.ResumeLayout(False)
        Me.GroupFac.PerformLayout()
        CType(Me.RadLabel8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TexTelefono, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TexMail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TexComentario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupAlta2.ResumeLayout(False)
        Me.GroupAlta2.PerformLayout()
        CType(Me.RadLabel11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TexCiudad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TexComuna, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupAlta.ResumeLayout(False)
        Me.GroupAlta.PerformLayout()
        CType(Me.RadLabel10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TexApellido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TexName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TexGiro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnBuscar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TexAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TexRut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TexRazonSocial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnCancelar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnAgregarCliente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TexId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbFormaPago, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupFac As System.Windows.Forms.GroupBox
    Friend WithEvents TexMail As Telerik.WinControls.UI.RadMaskedEditBox
    Friend WithEvents RadLabel2 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel6 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TexComentario As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents GroupAlta2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupAlta As System.Windows.Forms.GroupBox
    Friend WithEvents BtnBuscar As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadLabel5 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel3 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TexAddress As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TexRut As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents TexRazonSocial As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel8 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TexTelefono As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel11 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TexCiudad As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel12 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TexComuna As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel10 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TexApellido As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel4 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TexName As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel7 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TexGiro As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents BtnCancelar As Telerik.WinControls.UI.RadButton
    Friend WithEvents BtnAgregarCliente As Telerik.WinControls.UI.RadButton
    Friend WithEvents TexId As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel9 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents CmbFormaPago As Telerik.WinControls.UI.RadDropDownList
End Class
