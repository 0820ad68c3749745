<%@ Page Language="C#" MasterPageFile="~/CNCMaster.master" AutoEventWireup="true" CodeBehind="AboutToolHolders.aspx.cs" Inherits="AboutToolHolders" Title="Mill-Thread Tool Holders" EnableEventValidation="false" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" Runat="Server">
	
	<div style="position:absolute; left:0.5%; top:0%; ">
		<asp:Panel ID="pan1" runat="server" ScrollBars="Vertical" Width="495px" Height="390px">
			<asp:Label ID="lblAbout1" runat="server" settings_key="AboutToolHolders1"></asp:Label>
			<br />
			<asp:ImageButton ID="btnAnimationHolder" runat="server" ImageUrl="Graphics_Data/btns/eng/About_3d_R.gif" AlternateText="SR 3D Animation" OnClick="btnAnimationHolder_Click" />	
			<br />
			<asp:Label ID="lblAbout2" runat="server" settings_key="AboutToolHolders2"></asp:Label>
			<br />
			<asp:Image ID="imgSLE" runat="server" ImageUrl="~/Graphics_Data/graphic/SLE_Screen.gif" AlternateText="SLE" />
			<br />
			<asp:ImageButton ID="btnAnimation" runat="server" ImageUrl="Graphics_Data/btns/eng/About_3d_R.gif" AlternateText="SLE 3D Animation" OnClick="btnAnimation_Click" />
		</asp:Panel>
	</div>

</asp:Content>
