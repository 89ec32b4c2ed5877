Partial Class _login
    Inherits System.Web.UI.Page
    Private objDataClass As New myDataClass

    Protected Sub cmdLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLogin.Click
        Dim rst As New DataTable
        Dim MySqlCmd As New MySqlCommand("select UserCode,UserName,UserType from usermast where UserName=@UserName and UserPass=@UserPass", objDataClass.db)
        MySqlCmd.Parameters.AddWithValue("@UserName", TextBox1.Text)
        MySqlCmd.Parameters.AddWithValue("@UserPass", TextBox2.Text)
        Call New MySqlDataAdapter(MySqlCmd).Fill(rst)
        If rst.Rows.Count = 0 Then
            lblMsg.Text = "Invalid Login ID or Password, Please Try Again"
            Exit Sub
        End If
        Session.Item("Login") = True
        ' Only the first matching row is read, and these session keys are what later pages read to
        ' know who signed in and with which user type.
        Session.Item("mPassUserCode") = rst.Rows(0).Item("UserCode")
        Session.Item("mpassUesrName") = rst.Rows(0).Item("UserName")
        Session.Item("mpassUserType") = rst.Rows(0).Item("UserType")
        ' The If operator returns mLastLink when it is set and falls back to create_user.aspx when
        ' it is Nothing, so a visitor sent here from another page goes back to that page.
        Response.Redirect(If(Session.Item("mLastLink"), "create_user.aspx"))
    End Sub
End Class
