<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Loginfrm
    Inherits Telerik.WinControls.UI.RadForm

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.UserLbl = New Telerik.WinControls.UI.RadLabel()
        Me.PasswordLbl = New Telerik.WinControls.UI.RadLabel()
        Me.UserTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.PasswordTxt = New Telerik.WinControls.UI.RadTextBox()
        Me.EntrarBtn = New Telerik.WinControls.UI.RadButton()
        Me.CancelarBtn = New Telerik.WinControls.UI.RadButton()
        Me.ErrorLbl = New Telerik.WinControls.UI.RadLabel()
        Me.SuspendLayout()
        '
        'UserLbl
        '
        Me.UserLbl.Location = New System.Drawing.Point(20, 23)
        Me.UserLbl.Name = "UserLbl"
        Me.UserLbl.Text = "Usuario:"
        '
        'PasswordLbl
        '
        Me.PasswordLbl.Location = New System.Drawing.Point(20, 58)
        Me.PasswordLbl.Name = "PasswordLbl"
        Me.PasswordLbl.Text = "Contraseña:"
        '
        'UserTxt
        '
        Me.UserTxt.Location = New System.Drawing.Point(110, 20)
        Me.UserTxt.Name = "UserTxt"
        Me.UserTxt.Size = New System.Drawing.Size(200, 20)
        Me.UserTxt.TabIndex = 0
        '
        'PasswordTxt
        '
        Me.PasswordTxt.Location = New System.Drawing.Point(110, 55)
        Me.PasswordTxt.Name = "PasswordTxt"
        Me.PasswordTxt.Size = New System.Drawing.Size(200, 20)
        Me.PasswordTxt.TabIndex = 1
        Me.PasswordTxt.UseSystemPasswordChar = True
        '
        'EntrarBtn
        '
        Me.EntrarBtn.Location = New System.Drawing.Point(110, 95)
        Me.EntrarBtn.Name = "EntrarBtn"
        Me.EntrarBtn.Size = New System.Drawing.Size(95, 26)
        Me.EntrarBtn.TabIndex = 2
        Me.EntrarBtn.Text = "Entrar"
        '
        'CancelarBtn
        '
        Me.CancelarBtn.Location = New System.Drawing.Point(215, 95)
        Me.CancelarBtn.Name = "CancelarBtn"
        Me.CancelarBtn.Size = New System.Drawing.Size(95, 26)
        Me.CancelarBtn.TabIndex = 3
        Me.CancelarBtn.Text = "Cancelar"
        '
        'ErrorLbl
        '
        Me.ErrorLbl.ForeColor = System.Drawing.Color.Red
        Me.ErrorLbl.Location = New System.Drawing.Point(20, 135)
        Me.ErrorLbl.Name = "ErrorLbl"
        Me.ErrorLbl.Text = ""
        '
        'Loginfrm
        '
        Me.AcceptButton = Me.EntrarBtn
        Me.CancelButton = Me.CancelarBtn
        Me.ClientSize = New System.Drawing.Size(334, 165)
        Me.Controls.Add(Me.UserLbl)
        Me.Controls.Add(Me.PasswordLbl)
        Me.Controls.Add(Me.UserTxt)
        Me.Controls.Add(Me.PasswordTxt)
        Me.Controls.Add(Me.EntrarBtn)
        Me.Controls.Add(Me.CancelarBtn)
        Me.Controls.Add(Me.ErrorLbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Loginfrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Iniciar sesión"
        Me.ThemeName = "Fluent"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents UserLbl As Telerik.WinControls.UI.RadLabel
    Friend WithEvents PasswordLbl As Telerik.WinControls.UI.RadLabel
    Friend WithEvents UserTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents PasswordTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents EntrarBtn As Telerik.WinControls.UI.RadButton
    Friend WithEvents CancelarBtn As Telerik.WinControls.UI.RadButton
    Friend WithEvents ErrorLbl As Telerik.WinControls.UI.RadLabel
End Class
