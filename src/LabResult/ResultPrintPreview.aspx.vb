''' <summary>The print preview of the lab and of the radiology results: the rows of Session("PrintData") and the checking user.</summary>
Partial Public Class ResultPrintPreview
    Inherits System.Web.UI.Page

    Protected WithEvents gvPrintData As GridView
    Protected WithEvents lblCheckedBy As Label

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        gvPrintData.DataSource = Session("PrintData")
        gvPrintData.DataBind()
        lblCheckedBy.Text = CStr(Session("UserCode"))
    End Sub
End Class
