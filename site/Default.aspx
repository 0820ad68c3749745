<%@ Page Language="C#" MasterPageFile="~/CNCMaster.master" AutoEventWireup="true" Inherits="System.Web.UI.Page" Title="Thread Milling Tool Catalogue" %>
<%@ Register TagPrefix="uc" TagName="LanguageChoose" Src="~/LanguageChooseControl.ascx" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" Runat="Server">
    <uc:LanguageChoose ID="LanguageChoose1" runat="server" />
</asp:Content>
