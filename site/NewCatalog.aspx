<%@ Page Language="C#" MasterPageFile="~/CNCMaster.master" AutoEventWireup="true" CodeBehind="NewCatalog.aspx.cs" Inherits="NewCatalog" Title="Catalog" %>
<%@ Register TagPrefix="x" Namespace="ASP" Assembly="TalrodexSite" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" Runat="Server">
<style type="text/css">
    .fixed_table_headers { position: sticky; top: 0; background-color: #ddd; }
    .tools_grid { height: 260px; overflow: auto; margin-top: 8px; }
</style>
<div style="padding: 10px;">
    <asp:Label ID="lblToolFamily" runat="server" settings_key="catalog_ToolFamily"></asp:Label>
    <asp:DropDownList ID="cmbToolFamilies" runat="server" AutoPostBack="true" style="display: none;"
        OnSelectedIndexChanged="cmbToolFamilies_SelectedIndexChanged" OnLoad="cmbToolFamilies_Load" OnInit="cmbToolFamilies_Init" />
    <x:customlistbox_ascx ID="clbToolFamilies" runat="server" change_handler="SelectToolFamily" />
    <asp:Label ID="lblMMT" runat="server" settings_key="catalog_MMT" Visible="false"></asp:Label>
    <br />
    <asp:Image ID="imgToolPic" runat="server" AlternateText="Tool family" />
    <div class="tools_grid">
        <asp:GridView ID="dgToolsMm" runat="server" AutoGenerateColumns="true" OnSelectedIndexChanged="DataGridView_SelectedIndexChanged" OnRowDataBound="GridView_RowDataBound">
            <Columns><asp:CommandField ShowSelectButton="true" /></Columns>
            <SelectedRowStyle BackColor="#FFE08C" />
        </asp:GridView>
        <asp:GridView ID="dgToolsInch" runat="server" AutoGenerateColumns="true" OnSelectedIndexChanged="DataGridView_SelectedIndexChanged" OnRowDataBound="GridView_RowDataBound">
            <Columns><asp:CommandField ShowSelectButton="true" /></Columns>
            <SelectedRowStyle BackColor="#FFE08C" />
        </asp:GridView>
    </div>
    <br />
    <asp:ImageButton ID="btnToolDetails" runat="server" ImageUrl="Graphics_Data/btns/eng/ToolDetails_R.gif" AlternateText="Tool Details" OnClick="btnToolDetails_Click" OnClientClick="alert('Please select a tool'); return false;" />
    <asp:ImageButton ID="btnPostProcessor" runat="server" ImageUrl="Graphics_Data/btns/eng/PostProcessor_R.gif" AlternateText="Post Processor" OnClick="btnPostProcessor_Click" OnClientClick="alert('Please select a tool'); return false;" />
    <asp:ImageButton ID="btnAnimation" runat="server" ImageUrl="Graphics_Data/btns/eng/Animation_R.gif" AlternateText="Animation" OnClick="btnAnimation_Click" />
</div>
</asp:Content>
