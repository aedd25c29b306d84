<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductFormfrm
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
        Me.TXTProductID = New Telerik.WinControls.UI.RadTextBox()
        Me.SuspendLayout()
        '
        'TXTProductID
        '
        Me.TXTProductID.Location = New System.Drawing.Point(12, 12)
        Me.TXTProductID.Name = "TXTProductID"
        Me.TXTProductID.Size = New System.Drawing.Size(120, 20)
        Me.TXTProductID.TabIndex = 0
        '
        'ProductFormfrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.TXTProductID)
        Me.Name = "ProductFormfrm"
        Me.RootElement.ApplyShapeToControl = True
        Me.Text = "Nuevo Producto"
        Me.ThemeName = "Fluent"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TXTProductID As Telerik.WinControls.UI.RadTextBox
End Class
