Imports MySqlConnector

''' <summary>
''' Sign-in dialog that MDIParent1_Load opens. A user name and password that match a row of the user
''' table set the main window's user labels and ModelUser.ds_userinfo; anything else keeps the dialog open.
''' </summary>
Public Class Loginfrm

    Private Sub EntrarBtn_Click(sender As Object, e As EventArgs) Handles EntrarBtn.Click
        Dim cmd As New MySqlCommand("SELECT user_id, user_name, email, warehouse_id, warehouse_changestock, printer1 FROM `user` WHERE user_name = @user_name AND password = SHA2(@password, 256) AND active = 1")
        cmd.Parameters.AddWithValue("@user_name", UserTxt.Text.Trim)
        cmd.Parameters.AddWithValue("@password", PasswordTxt.Text)
        Dim ds As DataSet = _GetDataSet(cmd, "user")

        If ds Is Nothing OrElse ds.Tables(0).Rows.Count = 0 Then
            ErrorLbl.Text = "Usuario o contraseña incorrectos"
            PasswordTxt.Clear()
            PasswordTxt.Focus()
            Exit Sub
        End If

        ModelUser.ds_userinfo = ds
        MDIParent1.UserID_lbl.Text = ds.Tables(0).Rows(0)("user_id").ToString
        MDIParent1.UserEmail_lbl.Text = ds.Tables(0).Rows(0)("email").ToString
        Close()
    End Sub

    Private Sub CancelarBtn_Click(sender As Object, e As EventArgs) Handles CancelarBtn.Click
        Close()
    End Sub
End Class
