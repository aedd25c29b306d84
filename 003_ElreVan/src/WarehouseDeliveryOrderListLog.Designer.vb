<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WarehouseDeliveryOrderListLog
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
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.status = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.detalle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New Telerik.WinControls.UI.RadLabel()
        Me.TotalTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.Label2 = New Telerik.WinControls.UI.RadLabel()
        Me.ErrorTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.Label3 = New Telerik.WinControls.UI.RadLabel()
        Me.SuccesTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.id, Me.status, Me.detalle})
        Me.DataGridView1.Location = New System.Drawing.Point(12, 12)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.Size = New System.Drawing.Size(776, 390)
        Me.DataGridView1.TabIndex = 0
        '
        'id
        '
        Me.id.HeaderText = "Orden"
        Me.id.Name = "id"
        '
        'status
        '
        Me.status.HeaderText = "Estado"
        Me.status.Name = "status"
        '
        'detalle
        '
        Me.detalle.HeaderText = "Detalle"
        Me.detalle.Name = "detalle"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Label1.Location = New System.Drawing.Point(12, 418)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Total:"
        '
        'TotalTxt
        '
        Me.TotalTxt.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.TotalTxt.Location = New System.Drawing.Point(70, 415)
        Me.TotalTxt.Name = "TotalTxt"
        Me.TotalTxt.ReadOnly = True
        Me.TotalTxt.Size = New System.Drawing.Size(80, 20)
        Me.TotalTxt.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Label2.Location = New System.Drawing.Point(170, 418)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Fallidos:"
        '
        'ErrorTxt
        '
        Me.ErrorTxt.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.ErrorTxt.Location = New System.Drawing.Point(235, 415)
        Me.ErrorTxt.Name = "ErrorTxt"
        Me.ErrorTxt.ReadOnly = True
        Me.ErrorTxt.Size = New System.Drawing.Size(80, 20)
        Me.ErrorTxt.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Label3.Location = New System.Drawing.Point(335, 418)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Exitosos:"
        '
        'SuccesTxt
        '
        Me.SuccesTxt.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.SuccesTxt.Location = New System.Drawing.Point(400, 415)
        Me.SuccesTxt.Name = "SuccesTxt"
        Me.SuccesTxt.ReadOnly = True
        Me.SuccesTxt.Size = New System.Drawing.Size(80, 20)
        Me.SuccesTxt.TabIndex = 3
        '
        'WarehouseDeliveryOrderListLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.SuccesTxt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ErrorTxt)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TotalTxt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Name = "WarehouseDeliveryOrderListLog"
        Me.RootElement.ApplyShapeToControl = True
        Me.Text = "WarehouseDeliveryOrderListLog"
        Me.ThemeName = "Fluent"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents status As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents detalle As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TotalTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents Label2 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents ErrorTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents Label3 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents SuccesTxt As Telerik.WinControls.UI.RadTextBox
End Class
