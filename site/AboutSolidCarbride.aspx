<%@ Page Language="C#" MasterPageFile="~/CNCMaster.master" AutoEventWireup="true" CodeBehind="AboutSolidCarbride.aspx.cs" Inherits="AboutSolidCarbride" Title="About Mill-Thread Solid Carbride" EnableEventValidation="false" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" Runat="Server">
	
	<div style="position:absolute; left:0.5%; top:0%; ">
		<asp:Panel ID="pan1" runat="server" ScrollBars="Vertical" Width="495px" Height="380px">
			<asp:Label ID="lblAbout" runat="server" settings_key="AboutSolidCarbride"></asp:Label>
		</asp:Panel>
	</div>
	
	<div style="position:absolute; top:92%; left:0.5%; ">
		<asp:ImageButton ID="btnAnimation" runat="server" ImageUrl="Graphics_Data/btns/eng/About_3d_R.gif" AlternateText="3D Animation" OnClick="btnAnimation_Click" />	
	</div>
</asp:Content>
