<%@ Page Language="C#" MasterPageFile="~/CNCMaster.master" AutoEventWireup="true" CodeBehind="ToolAnimation.aspx.cs" Inherits="ToolAnimation" Title="3D Animation" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" Runat="Server">
<div id="flashcontent" style="padding: 10px;"></div>
</asp:Content>
