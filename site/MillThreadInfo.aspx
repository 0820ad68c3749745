<%@ Page Language="C#" MasterPageFile="~/CNCMaster.master" AutoEventWireup="true" CodeBehind="MillThreadInfo.aspx.cs" Inherits="MillThreadInfo" Title="Mill Thread Information" EnableEventValidation="false" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" Runat="Server">
<div style="padding: 10px;">
    <asp:ImageButton ID="btnToolHolders" runat="server" ImageUrl="Graphics_Data/btns/eng/ToolHolders_R.gif" AlternateText="Tool Holders" OnClick="btnToolHolders_Click" />
    <br /><br />
    <asp:ImageButton ID="btnSpiralMillThread" runat="server" ImageUrl="Graphics_Data/btns/eng/SpiralMillThread_R.gif" AlternateText="Spiral Mill Thread" OnClick="btnSpiralMillThread_Click" />
    <br /><br />
    <asp:ImageButton ID="btnSolidCarbide" runat="server" ImageUrl="Graphics_Data/btns/eng/SolidCarbide_R.gif" AlternateText="Solid Carbide" OnClick="btnSolidCarbide_Click" />
    <br /><br />
    <asp:ImageButton ID="btnMiniThread" runat="server" ImageUrl="Graphics_Data/btns/eng/MiniThread_R.gif" AlternateText="Mini Mill Thread" OnClick="btnMiniThread_Click" />
</div>
</asp:Content>
