<%@ Page Language="C#" MasterPageFile="~/CNCMaster.master" AutoEventWireup="true" CodeBehind="TechnicalSupport.aspx.cs" Inherits="TechnicalSupport" EnableEventValidation="false" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" Runat="Server">
<div style="margin-top: -15px;">
 
    <asp:Panel ID="Panel1" runat="server" Height="50px" Width="125px">

    </asp:Panel>
    <br />
    <asp:Label ID="lblTech" runat="server" Font-Size="14pt" Text="Label" Width="500px"></asp:Label>
    <br /><br />
    <asp:HyperLink ID="LinkID" runat="server" Font-Underline="True" ForeColor="Blue" Target="_self" NavigateUrl="http://www.toolmaker.example/Section.asp/CountryID/1/SectionID/470/SectionFatherID/1">Contact information </asp:HyperLink>
    </div>

</asp:Content>
