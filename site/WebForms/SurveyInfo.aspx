<%@ Page Language="C#" AutoEventWireup="false" Inherits="HICPIT2.SurveyInfo" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Point in Time Count Survey</title></head>
<body>
<form id="form1" runat="server">
<table id="tbl_Main" runat="server">
  <tr><td>
    <asp:Label ID="lbl_AgencyLabel" runat="server" /> <asp:Label ID="lbl_AgencyName" runat="server" />
    <asp:Label ID="lbl_ProgNameHeaderLabel" runat="server" /> <asp:Label ID="lbl_ProgramName" runat="server" />
  </td></tr>
  <tr><td>
    <asp:Panel ID="pnl_SurveyInfo" runat="server">
      <h2><asp:Label ID="lbl_SurveyInfoTitle" runat="server" /></h2>
      <asp:Label ID="lbl_SurveyInfoText" runat="server" />
    </asp:Panel>
  </td></tr>
</table>
</form>
</body>
</html>
