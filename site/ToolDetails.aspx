<%@ Page Language="C#" MasterPageFile="~/CNCMaster.master" AutoEventWireup="true" CodeBehind="ToolDetails.aspx.cs" Inherits="ToolDetails" Title="Tool Details" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" Runat="Server">
<div style="padding: 10px;">
    <h3><asp:Literal ID="litToolFamily" runat="server"></asp:Literal></h3>
    <table>
        <tr>
            <td style="vertical-align: top;">
                <asp:Image ID="imgToolPic" runat="server" AlternateText="Tool" />
                <br />
                <asp:ImageButton ID="btnDrawing" runat="server" ImageUrl="Graphics_Data/btns/eng/pict_R.gif" AlternateText="Picture / Drawing" OnClick="btnDrawing_Click" />
            </td>
            <td style="vertical-align: top;">
                <asp:Image ID="imgSima" runat="server" AlternateText="Side view" />
            </td>
        </tr>
    </table>
    <asp:GridView ID="gvToolDetails1" runat="server"></asp:GridView>
    <br />
    <asp:GridView ID="gvToolDetails2" runat="server"></asp:GridView>
    <br />
    <asp:CheckBox ID="chkInternal" runat="server" Text="Internal" Enabled="false" />
    <asp:CheckBox ID="chkExternal" runat="server" Text="External" Enabled="false" />
    &nbsp;
    <asp:CheckBox ID="chkMM" runat="server" Text="mm" Enabled="false" />
    <asp:CheckBox ID="chkInch" runat="server" Text="inch" Enabled="false" />
    <br />
    <asp:CheckBox ID="Inserts" runat="server" Enabled="false" />
    <asp:Label ID="LblInsert" runat="server" settings_key="ToolDetailsNoOfInserts"></asp:Label>
    <asp:Label ID="InsertsNo" runat="server"></asp:Label>
    <br />
    <asp:CheckBox ID="chkCoolant" runat="server" Enabled="false" />
    <asp:Label ID="lblCoolant" runat="server" settings_key="ToolDetailsCoolant"></asp:Label>
    <br />
    <asp:Label ID="lbError" runat="server" ForeColor="Red" EnableViewState="false"></asp:Label>
    <br />
    <asp:ImageButton ID="btnPostProcessor" runat="server" ImageUrl="Graphics_Data/btns/eng/PostProcessor_R.gif" AlternateText="CNC Post Processor" OnClick="btnPostProcessor_Click" />
</div>
</asp:Content>
