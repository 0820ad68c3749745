<%@ Page Language="C#" MasterPageFile="~/CNCMaster.master" AutoEventWireup="true" CodeBehind="cutSearch.aspx.cs" Inherits="cutSearch" Title="Tool Search" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" Runat="Server">
<div style="padding: 10px;">
    <asp:Label ID="lblFamily" runat="server" settings_key="ToolSearchFamily"></asp:Label>
    <asp:DropDownList ID="cmbFamilies" runat="server" AutoPostBack="true" OnSelectedIndexChanged="cmbFamilies_SelectedIndexChanged"></asp:DropDownList>
    <br /><br />
    <asp:Label ID="lblNoTools" runat="server" settings_key="ToolSearchNone" Visible="false"></asp:Label>
    <asp:GridView ID="gvTools" runat="server" AutoGenerateColumns="false" Visible="false">
        <Columns>
            <asp:HyperLinkField HeaderText="Ordering Code" DataTextField="Tools_OrderingCode" DataNavigateUrlFields="Tools_id" DataNavigateUrlFormatString="ToolDetails.aspx?id={0}&amp;table=tool" />
            <asp:BoundField HeaderText="Pitch" DataField="Tools_Pitch" />
            <asp:BoundField HeaderText="IN/EX" DataField="Tools_In_Ex" />
            <asp:BoundField HeaderText="mm/inch" DataField="Tools_mmORinch" />
        </Columns>
    </asp:GridView>
    <br />
    <asp:GridView ID="gvHolders" runat="server" AutoGenerateColumns="false" Visible="false">
        <Columns>
            <asp:HyperLinkField HeaderText="Ordering Code" DataTextField="MillToolsHolder_OrderingCode" DataNavigateUrlFields="MillToolsHolder_Id" DataNavigateUrlFormatString="ToolDetails.aspx?id={0}&amp;table=mth" />
            <asp:BoundField HeaderText="mm/inch" DataField="MillToolsHolder_mmORinch" />
        </Columns>
    </asp:GridView>
    <br />
    <asp:GridView ID="gvInserts" runat="server" AutoGenerateColumns="false" Visible="false">
        <Columns>
            <asp:HyperLinkField HeaderText="Ordering Code" DataTextField="MillToolsInserts_OrderingCode" DataNavigateUrlFields="MillToolsInserts_Id" DataNavigateUrlFormatString="ToolDetails.aspx?id={0}&amp;table=mti" />
            <asp:BoundField HeaderText="Pitch" DataField="MillToolsInserts_Pitch" />
            <asp:BoundField HeaderText="IN/EX" DataField="MillToolsInserts_In_Ex" />
            <asp:BoundField HeaderText="mm/inch" DataField="MillToolsInserts_mmORinch" />
        </Columns>
    </asp:GridView>
</div>
</asp:Content>
