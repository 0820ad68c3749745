<%@ Page Language="C#" MasterPageFile="~/CNCMaster.master" AutoEventWireup="true" CodeBehind="ToolRecommed.aspx.cs" Inherits="ToolRecommed" Title="Tool Recommendation" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" Runat="Server">
<div style="padding: 10px;">
    <table>
        <tr>
            <td><asp:Label ID="lblThread" runat="server" settings_key="toolRco_Thread"></asp:Label></td>
            <td><asp:DropDownList ID="cmbThread" runat="server" AutoPostBack="true" OnSelectedIndexChanged="cmbThread_SelectedIndexChanged" OnDataBound="cmbThread_DataBound" /></td>
        </tr>
        <tr id="trThreadFormSize" runat="server" visible="false">
            <td><asp:Label ID="lblSize" runat="server" settings_key="toolRco_Size"></asp:Label></td>
            <td><asp:DropDownList ID="cmbSize" runat="server" AutoPostBack="true" OnSelectedIndexChanged="cmbSize_SelectedIndexChanged" /></td>
        </tr>
        <tr id="trThreadFormTPI" runat="server" visible="false">
            <td><asp:Label ID="lblTPI" runat="server"></asp:Label></td>
            <td><asp:DropDownList ID="cmbTPI" runat="server" AutoPostBack="true" OnSelectedIndexChanged="cmbTPI_SelectedIndexChanged" OnUnload="cmbTPI_Unload" /></td>
        </tr>
        <tr id="trThreadFormInEx" runat="server" visible="false">
            <td><asp:Label ID="lblInEx" runat="server" settings_key="toolRco_InEx"></asp:Label></td>
            <td>
                <asp:DropDownList ID="cmbInEx" runat="server" AutoPostBack="true" OnSelectedIndexChanged="cmbInEx_SelectedIndexChanged">
                    <asp:ListItem Value="" Text="" />
                    <asp:ListItem Value="IN" Text="Internal" />
                    <asp:ListItem Value="EX" Text="External" />
                </asp:DropDownList>
            </td>
        </tr>
    </table>
    <asp:Image ID="img_in_ex_Do_Lo" runat="server" AlternateText="Thread diameter and length" />
    <table id="tblDiameter" runat="server" visible="false">
        <tr>
            <td><asp:Label ID="lblDiameter" runat="server" settings_key="toolRco_Diameter"></asp:Label></td>
            <td><asp:TextBox ID="txtDiameter" runat="server" Width="80px" /><asp:CompareValidator ID="valDiameter" runat="server" ControlToValidate="txtDiameter" Operator="DataTypeCheck" Type="Double" Display="Dynamic" ErrorMessage="*" /></td>
            <td>
                <asp:RadioButtonList ID="rdbDlst" runat="server" AutoPostBack="true" RepeatDirection="Horizontal" OnSelectedIndexChanged="rdbDlst_SelectedIndexChanged">
                    <asp:ListItem Value="mm" Text="mm" Selected="True" />
                    <asp:ListItem Value="inch" Text="inch" />
                </asp:RadioButtonList>
            </td>
            <td><asp:ListBox ID="lstBoxDiameter" runat="server" AutoPostBack="true" Rows="6" OnSelectedIndexChanged="lstBoxDiameter_SelectedIndexChanged" style="display: none;" /></td>
        </tr>
    </table>
    <table id="tblLength" runat="server" visible="false">
        <tr>
            <td><asp:Label ID="lblLength" runat="server" settings_key="toolRco_Length"></asp:Label></td>
            <td><asp:TextBox ID="txtLength" runat="server" Width="80px" /><asp:CompareValidator ID="valLength" runat="server" ControlToValidate="txtLength" Operator="DataTypeCheck" Type="Double" Display="Dynamic" ErrorMessage="*" /></td>
            <td>
                <asp:RadioButtonList ID="rdbLenlst" runat="server" AutoPostBack="true" RepeatDirection="Horizontal" OnSelectedIndexChanged="rdbLenlst_SelectedIndexChanged">
                    <asp:ListItem Value="mm" Text="mm" Selected="True" />
                    <asp:ListItem Value="inch" Text="inch" />
                </asp:RadioButtonList>
            </td>
        </tr>
    </table>
    <table id="tblCatalogButton" runat="server">
        <tr>
            <td colspan="2"><asp:ImageButton ID="btnCatalog" runat="server" ImageUrl="Graphics_Data/btns/eng/catalog_R.gif" AlternateText="Catalog" OnClientClick="if (!Page_ClientValidate()) return false;" OnClick="btnCatalog_Click" /></td>
        </tr>
        <tr id="trMMorInch" runat="server" visible="false">
            <td><asp:ImageButton ID="btnMM" runat="server" ImageUrl="Graphics_Data/btns/eng/mm_R.gif" AlternateText="mm catalog" OnClientClick="if (!Page_ClientValidate()) return false;" OnClick="btnMM_Click" /></td>
            <td><asp:ImageButton ID="btnInch" runat="server" ImageUrl="Graphics_Data/btns/eng/inch_R.gif" AlternateText="inch catalog" OnClientClick="if (!Page_ClientValidate()) return false;" OnClick="btnInch_Click" /></td>
        </tr>
    </table>
    <div id="lblUserMessage" runat="server" visible="false" style="color: red;"></div>
</div>
</asp:Content>
