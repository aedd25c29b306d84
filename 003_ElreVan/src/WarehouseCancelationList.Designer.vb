<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WarehouseCancelationList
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
        Me.Label1 = New Telerik.WinControls.UI.RadLabel()
        Me.ReasonCB = New System.Windows.Forms.ComboBox()
        Me.OkBtn = New Telerik.WinControls.UI.RadButton()
        Me.CancelBtn = New Telerik.WinControls.UI.RadButton()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(20, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Motivo:"
        '
        'ReasonCB
        '
        Me.ReasonCB.Items.AddRange(New Object() {"Falta de Stock"})
        Me.ReasonCB.Location = New System.Drawing.Point(110, 20)
        Me.ReasonCB.Name = "ReasonCB"
        Me.ReasonCB.Size = New System.Drawing.Size(200, 21)
        Me.ReasonCB.TabIndex = 0
        '
        'OkBtn
        '
        Me.OkBtn.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkBtn.Location = New System.Drawing.Point(110, 60)
        Me.OkBtn.Name = "OkBtn"
        Me.OkBtn.Size = New System.Drawing.Size(95, 26)
        Me.OkBtn.TabIndex = 1
        Me.OkBtn.Text = "Aceptar"
        '
        'CancelBtn
        '
        Me.CancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBtn.Location = New System.Drawing.Point(215, 60)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(95, 26)
        Me.CancelBtn.TabIndex = 2
        Me.CancelBtn.Text = "Cancelar"
        '
        'WarehouseCancelationList
        '
        Me.AcceptButton = Me.OkBtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelBtn
        Me.ClientSize = New System.Drawing.Size(334, 110)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.OkBtn)
        Me.Controls.Add(Me.ReasonCB)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WarehouseCancelationList"
        Me.RootElement.ApplyShapeToControl = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cancelar"
        Me.ThemeName = "Fluent"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents ReasonCB As System.Windows.Forms.ComboBox
    Friend WithEvents OkBtn As Telerik.WinControls.UI.RadButton
    Friend WithEvents CancelBtn As Telerik.WinControls.UI.RadButton
End Class
