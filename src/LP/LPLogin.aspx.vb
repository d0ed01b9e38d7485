Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain

''' <summary>Signs a portal user in against LP_USER and opens the results page.</summary>
Partial Public Class LP_LPLogin
    Inherits System.Web.UI.Page

    Protected WithEvents txtUserCode As TextBox
    Protected WithEvents txtPassword As TextBox
    Protected WithEvents btnLogin As Button
    Protected WithEvents lblMessage As Label

    Protected Sub btnLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        Dim user As LPUserData = New LabPortalBLL().getCurrentUserData(txtUserCode.Text.Trim())
        ' An unknown code and a wrong password get the same message, and no session key is set, so
        ' LPLabResults keeps redirecting here.
        If user Is Nothing OrElse user.LPC_PASSWORD <> txtPassword.Text Then
            lblMessage.Text = "Invalid user code or password"
            Exit Sub
        End If
        ' LPLabResults reads all three: LPUserCode for its session check, UserType for the
        ' hospital list, and LPRHCode for the hospital non-SUP users are held to.
        Session("LPUserCode") = user.LPC_USCODE
        Session("UserType") = user.LPC_USERTYPE
        Session("LPRHCode") = user.LPC_RHCODE
        Response.Redirect("LPLabResults.aspx")
    End Sub
End Class
