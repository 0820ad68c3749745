<%@ Page Language="C#" MasterPageFile="~/CNCMaster.master" AutoEventWireup="true" CodeBehind="MainMenu.aspx.cs" Inherits="MainMenu" Title="Main Menu" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" Runat="Server">
<div style="padding: 10px;">
    <asp:ImageButton ID="btnToolRecommendation" runat="server" ImageUrl="Graphics_Data/btns/eng/ToolRecommendation_R.gif" AlternateText="Tool Recommendation" OnClick="btnToolRecommendation_click" />
    <br /><br />
    <asp:ImageButton ID="btnMillThreadInfo" runat="server" ImageUrl="Graphics_Data/btns/eng/MillThreadInfo_R.gif" AlternateText="Mill Thread Info" OnClick="btnMillThreadInfo_click" />
    <br /><br />
    <asp:ImageButton ID="btnAbout" runat="server" ImageUrl="Graphics_Data/btns/eng/About_R.gif" AlternateText="About" OnClick="btnAbout_click" />
    <br /><br />
    <asp:ImageButton ID="btnToolSearch" runat="server" ImageUrl="Graphics_Data/btns/eng/ToolSearch_R.gif" AlternateText="Tool Search" OnClick="btnToolSearch_click" />
</div>
</asp:Content>
