<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="../LabResult/ResultPrintPreview.aspx.vb" Inherits="ResultPrintPreview" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Result Print Preview</title></head>
<body style="font-family: Arial, sans-serif;">
    <form id="form1" runat="server">
        <asp:GridView ID="gvPrintData" runat="server" />
        <p>Checked by: <asp:Label ID="lblCheckedBy" runat="server" /></p>
        <input type="button" value="Print" onclick="window.print();" />
    </form>
</body>
</html>
