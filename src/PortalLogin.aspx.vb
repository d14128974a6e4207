Partial Class PP_PortalLogin
    Inherits System.Web.UI.Page

    Protected Sub btnLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        ' The id is trimmed but the password is not, so a password made only of spaces counts as
        ' entered.
        If txtLoginId.Text.Trim.Length = 0 Or txtPassword.Text.Length = 0 Then
            lblMessage.Text = "Enter the login id and the password."
            Exit Sub
        End If
        Dim PuC_Code As Object = (New Cylaza.Mediware.CAS.Domain.PortalUserBLL).GetUserCode(txtLoginId.Text.Trim, txtPassword.Text)
        If IsNothing(PuC_Code) Then
            lblMessage.Text = "Invalid login id or password."
        Else
            Session("PortalUserCode") = PuC_Code
            ' Response.Redirect ends the request, so the "Logged in." text is set only when no
            ' ReturnUrl came with the login.
            If Request("ReturnUrl") <> "" Then Response.Redirect(Request("ReturnUrl"))
            lblMessage.Text = "Logged in."
        End If
    End Sub
End Class
