<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaleOrderDetailChangePayForm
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
        Dim RadListDataItem1 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem2 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem3 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem4 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Dim RadListDataItem5 As Telerik.WinControls.UI.RadListDataItem = New Telerik.WinControls.UI.RadListDataItem()
        Me.SaleOrderIDTxt = New Telerik.WinControls.UI.RadLabel()
        Me.Button1 = New Telerik.WinControls.UI.RadButton()
        Me.NewPaymentForm = New Telerik.WinControls.UI.RadDropDownList()
        Me.Label1 = New Telerik.WinControls.UI.RadLabel()
        CType(Me.SaleOrderIDTxt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Button1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NewPaymentForm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SaleOrderIDTxt
        '
        Me.SaleOrderIDTxt.Location = New System.Drawing.Point(136, 63)
        Me.SaleOrderIDTxt.Name = "SaleOrderIDTxt"
        Me.SaleOrderIDTxt.Size = New System.Drawing.Size(12, 18)
        Me.SaleOrderIDTxt.TabIndex = 7
        Me.SaleOrderIDTxt.Text = "0"
        Me.SaleOrderIDTxt.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(48, 53)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Aceptar"
        '
        'NewPaymentForm
        '
        Me.NewPaymentForm.DropDownAnimationEnabled = True
        Me.NewPaymentForm.DropDownStyle = Telerik.WinControls.RadDropDownStyle.DropDownList
        RadListDataItem1.Text = "ready_to_ship"
        RadListDataItem2.Text = "pending"
        RadListDataItem3.Text = "shipped"
        RadListDataItem4.Text = "to_be_agreed"
        RadListDataItem5.Text = "delivered"
        Me.NewPaymentForm.Items.Add(RadListDataItem1)
        Me.NewPaymentForm.Items.Add(RadListDataItem2)
        Me.NewPaymentForm.Items.Add(RadListDataItem3)
        Me.NewPaymentForm.Items.Add(RadListDataItem4)
        Me.NewPaymentForm.Items.Add(RadListDataItem5)
        Me.NewPaymentForm.Location = New System.Drawing.Point(19, 26)
        Me.NewPaymentForm.Name = "NewPaymentForm"
        Me.NewPaymentForm.Size = New System.Drawing.Size(130, 20)
        Me.NewPaymentForm.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(47, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 18)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Seleccionar"
        '
        'SaleOrderDetailChangePayForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(168, 86)
        Me.Controls.Add(Me.SaleOrderIDTxt)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.NewPaymentForm)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "SaleOrderDetailChangePayForm"
        Me.RootElement.ApplyShapeToControl = True
        Me.Text = "Cambiar Forma de Pago"
        Me.ThemeName = "Fluent"
        CType(Me.SaleOrderIDTxt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Button1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NewPaymentForm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaleOrderIDTxt As Telerik.WinControls.UI.RadLabel
    Friend WithEvents Button1 As Telerik.WinControls.UI.RadButton
    Friend WithEvents NewPaymentForm As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents Label1 As Telerik.WinControls.UI.RadLabel
End Class
