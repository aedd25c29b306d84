<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaleOrderFormfrm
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
        Me.TxtSaleOrderId = New Telerik.WinControls.UI.RadTextBox()
        Me.SuspendLayout()
        '
        'TxtSaleOrderId
        '
        Me.TxtSaleOrderId.Location = New System.Drawing.Point(12, 12)
        Me.TxtSaleOrderId.Name = "TxtSaleOrderId"
        Me.TxtSaleOrderId.Size = New System.Drawing.Size(120, 20)
        Me.TxtSaleOrderId.TabIndex = 0
        '
        'SaleOrderFormfrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.TxtSaleOrderId)
        Me.Name = "SaleOrderFormfrm"
        Me.RootElement.ApplyShapeToControl = True
        Me.Text = "Nueva"
        Me.ThemeName = "Fluent"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtSaleOrderId As Telerik.WinControls.UI.RadTextBox
End Class
