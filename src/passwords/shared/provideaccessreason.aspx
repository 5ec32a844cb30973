<%@ Page AutoEventWireup="false" CodeBehind="provideaccessreason.aspx.vb" Inherits="passwords_shared_provideaccessreason" %>
<%@ Register Assembly="Telerik.Web.UI" Namespace="Telerik.Web.UI" TagPrefix="telerik" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
    <title>Reason for Access</title>
    <asp:Literal ID="litHead" runat="server" />
    <script type="text/javascript">
        function copyToClipboard(element) {
            navigator.clipboard.writeText(element.getAttribute("PasswordValue")).finally(function () { __doPostBack("AddAuditLink", ""); });
        }
        function initiateClipboardClear() {
            setTimeout(function () { navigator.clipboard.writeText(""); }, 30000);
        }
    </script>
</head>
<body>
    <form id="form1" runat="server">
        <telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
        <p>Please provide a reason for accessing this password.</p>
        <asp:TextBox ID="Reason" runat="server" TextMode="MultiLine" Columns="60" Rows="3" />
        <asp:RequiredFieldValidator ID="Reason_RequiredFieldValidator" runat="server" ControlToValidate="Reason" ErrorMessage="A reason is required." Display="None" />
        <asp:ValidationSummary ID="ValidationSummary1" runat="server" />
        <p>
            <asp:TextBox ID="Password" runat="server" TextMode="Password" />
            <asp:ImageButton ID="VisibilityButton" runat="server" ImageUrl="~/images/zoomin.png" AlternateText="Show / Hide" />
            <span id="CopyClipboard" runat="server" onclick="copyToClipboard(this)" style="cursor: pointer">Copy</span>
        </p>
        <asp:LinkButton ID="ShowPasswordButton" runat="server" CssClass="stLink2" Text="Show Password" />
        <asp:LinkButton ID="CancelButton" runat="server" CssClass="stLink2" Text="Cancel" CausesValidation="false" OnClientClick="window.close(); return false;" />
        <asp:TextBox ID="Hidden_Title" runat="server" style="display: none" />
        <asp:TextBox ID="Hidden_UserName" runat="server" style="display: none" />
        <asp:TextBox ID="Hidden_Description" runat="server" style="display: none" />
        <asp:LinkButton ID="AddAuditLink" runat="server" CausesValidation="false" style="display: none" />
    </form>
</body>
</html>
