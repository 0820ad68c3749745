<%@ Page Language="C#" MasterPageFile="~/CNCMaster.master" AutoEventWireup="true" CodeBehind="ProgramSettings.aspx.cs" Inherits="ProgramSettings" Title="Program Settings" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
<asp:Label ID="lblHeader" runat="server" settings_key="ProgramSet_LblHeader" Text="Program Settings" Font-Bold="true" />
<asp:UpdatePanel ID="UpdatePanel1" runat="server">
<ContentTemplate>
<table border="0" cellspacing="5" cellpadding="2">
<tr>
    <td><asp:Label ID="lblNoPass" runat="server" settings_key="ProgramSet_LblNoPass" Text="Radial passes" /></td>
    <td><asp:DropDownList ID="ddlRadialPass" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ddlRadialPass_SelectedIndexChanged" Width="150px">
            <asp:ListItem Value="1" Text="1" />
            <asp:ListItem Value="2" Text="2" />
            <asp:ListItem Value="3" Text="3" />
        </asp:DropDownList></td>
</tr>
<tr>
    <td><asp:Label ID="lblFirst" runat="server" settings_key="ProgramSet_LblFirst" Text="First pass" /></td>
    <td><asp:TextBox ID="txtFirst" runat="server" Width="50px" /> <asp:Label ID="lblPresentFirst" runat="server" Text="%" /></td>
</tr>
<tr>
    <td><asp:Label ID="lblSecond" runat="server" settings_key="ProgramSet_LblSecond" Text="Second pass" /></td>
    <td><asp:TextBox ID="txtSecond" runat="server" Width="50px" /> <asp:Label ID="lblPresentSecond" runat="server" Text="%" /></td>
</tr>
<tr>
    <td><asp:Label ID="lblThird" runat="server" settings_key="ProgramSet_LblThird" Text="Third pass" /></td>
    <td><asp:TextBox ID="txtThird" runat="server" Width="50px" /> <asp:Label ID="lblPresentThird" runat="server" Text="%" /></td>
</tr>
<tr>
    <td><asp:Label ID="lblCycleTime" runat="server" settings_key="ProgramSet_LblCycleTime" Text="Cycle time" /></td>
    <td><asp:TextBox ID="txtCycleTime" runat="server" Width="50px" ReadOnly="true" /> <asp:Label ID="lblMin" runat="server" settings_key="ProgramSet_LblMin" Text="min" /></td>
</tr>
</table>
</ContentTemplate>
</asp:UpdatePanel>
<div id="noHeidenhain" runat="server">
<table border="0" cellspacing="5" cellpadding="2">
<tr>
    <td><asp:Label ID="lblToolNo" runat="server" settings_key="ProgramSet_LblToolNo" Text="Tool number" /></td>
    <td><asp:Label ID="lblT" runat="server" Text="T" /> <asp:TextBox ID="txtT" runat="server" Width="50px" Text="1" />
        <asp:RangeValidator ID="rvT" runat="server" ControlToValidate="txtT" Type="Integer" MinimumValue="0" MaximumValue="9999" Text="*" /></td>
</tr>
<tr>
    <td><asp:Label ID="lblToolLength" runat="server" settings_key="ProgramSet_LblToolLength" Text="Tool length offset" /></td>
    <td><asp:Label ID="lblH" runat="server" Text="H" /> <asp:TextBox ID="txtH" runat="server" Width="50px" Text="1" />
        <asp:RangeValidator ID="rvH" runat="server" ControlToValidate="txtH" Type="Integer" MinimumValue="0" MaximumValue="9999" Text="*" /></td>
</tr>
<tr>
    <td><asp:Label ID="lblToolRaius" runat="server" settings_key="ProgramSet_LblToolRadius" Text="Tool radius offset" /></td>
    <td><asp:Label ID="lblD" runat="server" Text="D" /> <asp:TextBox ID="txtD" runat="server" Width="50px" Text="1" />
        <asp:RangeValidator ID="rvD" runat="server" ControlToValidate="txtD" Type="Integer" MinimumValue="0" MaximumValue="9999" Text="*" /></td>
</tr>
</table>
</div>
<asp:Image ID="imgProgramSettings" runat="server" ImageUrl="~/Graphics_Data/ProgramSettings/ProgramSettingsIN.jpg" />
<asp:UpdatePanel ID="UpdatePanel2" runat="server">
<ContentTemplate>
<asp:Image ID="imgPass" runat="server" />
</ContentTemplate>
</asp:UpdatePanel>
<asp:Image ID="imgCords" runat="server" ImageUrl="Graphics_Data/ProgramSettings/CordsXYZ.gif" />
<table border="0" cellspacing="5" cellpadding="2">
<tr><td colspan="2"><asp:Label ID="lbl" runat="server" settings_key="ProgramSet_LblStartPoint" Text="Start point" /></td></tr>
<tr>
    <td><asp:Label ID="lblX" runat="server" Text="X=" /></td>
    <td><asp:TextBox ID="txtX" runat="server" Width="50px" Text="0" />
        <asp:RangeValidator ID="rvX" runat="server" ControlToValidate="txtX" Type="Double" MinimumValue="-9999" MaximumValue="9999" Text="*" /></td>
</tr>
<tr>
    <td><asp:Label ID="lblY" runat="server" Text="Y=" /></td>
    <td><asp:TextBox ID="txtY" runat="server" Width="50px" Text="0" />
        <asp:RangeValidator ID="rvY" runat="server" ControlToValidate="txtY" Type="Double" MinimumValue="-9999" MaximumValue="9999" Text="*" /></td>
</tr>
<tr>
    <td><asp:Label ID="lblZ" runat="server" Text="Z=" /></td>
    <td><asp:TextBox ID="txtZ" runat="server" Width="50px" Text="0" />
        <asp:RangeValidator ID="rvZ" runat="server" ControlToValidate="txtZ" Type="Double" MinimumValue="-9999" MaximumValue="9999" Text="*" /></td>
</tr>
</table>
<asp:ImageButton ID="btnNext" runat="server" ImageUrl="Graphics_Data/btns/eng/next_R.gif" AlternateText="Next" OnClientClick="if (!Page_ClientValidate()) return false;" OnClick="btnNext_Click" />
</asp:Content>
