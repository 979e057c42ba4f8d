<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="invalidkey.aspx.vb" Inherits="error_invalidkey" EnableSessionState="True" ViewStateEncryptionMode="Always" %>

<!DOCTYPE html>

<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server">
    <link href="~/App_Themes/stylesheet-8000.css" rel="stylesheet" type="text/css" />
    <title></title>
    <asp:Literal ID="litHead" runat="server" ></asp:Literal>
<script type="text/javascript" language="javascript">
    function pageLoad() {
        //Hide the loading panel
        window.top.shell_frame.HideLoadingPanel();
    } 
</script>
</head>
<body>
    <form id="form1" runat="server">
    <telerik:RadScriptManager ID="RadScriptManager1" runat="server" AsyncPostBackTimeout="3600"></telerik:RadScriptManager>
   <div id="outerPageContainer" class="outerPageContainer">
        <telerik:RadAjaxPanel ID="MainPanel" runat="server" Width="100%" Height="100%" CssClass="mainPanel">
        <div id="innerPageContainer" class="innerPageContainer" style="overflow: visible;">
            <div id="paddingContainer" class="paddingContainer">
         <div class="title"><asp:Image ID="Image2" runat="server" ImageUrl="~/images/black-error-16.png" ImageAlign="Baseline" />&nbsp;Invalid Registration Details</div> 
    <div class="line" style="width: 200px;"></div>  
        <br />
        <table border="0" cellpadding="0" cellspacing="0">
      <tr>
        <td>It appears the registration details you supplied are incorrect.<br /><br /> Please click on the 'Retry' link below and ensure the registration details are correct.</td>
      </tr>
       <tr>
        <td>&nbsp;</td>
      </tr>
      <tr>
        <td>
            <strong>Things to Check</strong>
            <br />
            1. Registration Keys are case-sensitive
            <br />
            2. There are no spaces at the end of each field
            <br /><br />
        </td>
      </tr>
      <tr>
        <td>&nbsp;</td>
      </tr>
      <tr><td><div class="line"></div></td></tr>
      <tr><td><div style="text-align: right"><asp:LinkButton ID="RetryButton" runat="server" CssClass="stLink2" CausesValidation="false" OnClientClick="window.history.go(-1);return false;">Retry</asp:LinkButton></div></td></tr>
      <tr>
        <td>&nbsp;</td>
      </tr>
    </table>
        
       </div>
            </div>
    </telerik:RadAjaxPanel>
    </div>
    </form>
</body>
</html>
