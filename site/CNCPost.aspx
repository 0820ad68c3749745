<%@ Page Language="C#" MasterPageFile="~/CNCMaster.master" AutoEventWireup="true" CodeBehind="CNCPost.aspx.cs" Inherits="CNCPost" Title="CNC - Post Processor" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" Runat="Server">
<div style="padding: 10px;">
    <h3><asp:Label ID="lblTitle" runat="server" settings_key="CncPost_Title" /></h3>
    <table style="float: left;">
        <tr><td><asp:Label ID="lblOrderCodeCap" runat="server" settings_key="CncPost_OrderCode" /></td>
            <td><asp:TextBox ID="txtOrderCode" runat="server" ReadOnly="true" /></td><td></td></tr>
        <tr><td><asp:Label ID="lblLCap" runat="server" settings_key="CncPost_L" /></td>
            <td><asp:TextBox ID="txtL" runat="server" ReadOnly="true" /></td><td><asp:Label ID="lblOverallMmInch" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblDCap" runat="server" settings_key="CncPost_D" /></td>
            <td><asp:TextBox ID="txtD" runat="server" ReadOnly="true" /></td><td><asp:Label ID="lblCuttingMmInch" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblD1Cap" runat="server" settings_key="CncPost_D1" /></td>
            <td><asp:TextBox ID="txtD1" runat="server" ReadOnly="true" /></td><td><asp:Label ID="lblSnakeMmInch" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblLOCCap" runat="server" settings_key="CncPost_LOC" /></td>
            <td><asp:TextBox ID="TxtLOCl" runat="server" ReadOnly="true" /></td><td><asp:Label ID="lblLOCmmORinch" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblThreadCap" runat="server" settings_key="CncPost_Thread" /></td>
            <td><asp:TextBox ID="txtThread" runat="server" ReadOnly="true" /></td><td></td></tr>
        <tr><td><asp:Label ID="lblDiameterCap" runat="server" settings_key="CncPost_Diameter" /></td>
            <td><asp:TextBox ID="txtDiameter" runat="server" ReadOnly="true" /></td><td><asp:Label ID="lblDiam" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblLengthCap" runat="server" settings_key="CncPost_Length" /></td>
            <td><asp:TextBox ID="txtLength" runat="server" ReadOnly="true" /></td><td><asp:Label ID="lblLOT" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblTpiCap" runat="server" settings_key="CncPost_TPI" /></td>
            <td><asp:TextBox ID="txtTPI" runat="server" ReadOnly="true" /></td><td><asp:Label ID="lblTpi" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblInExCap" runat="server" settings_key="CncPost_InEx" /></td>
            <td><asp:TextBox ID="txtInEx" runat="server" ReadOnly="true" /></td><td></td></tr>
    </table>
    <div style="float: left; margin-left: 20px;">
        <asp:Image ID="imgToolPic" runat="server" AlternateText="Tool picture" /><br />
        <asp:ImageButton ID="btnDrawing" runat="server" AlternateText="Drawing / Picture" OnClick="btnDrawing_Click" />
    </div>
    <table style="clear: both;">
        <tr><td><asp:Label ID="lblMaterialCap" runat="server" settings_key="CncPost_Material" /></td>
            <td><asp:DropDownList ID="cmbMaterialG" runat="server" AutoPostBack="true" OnSelectedIndexChanged="cmbMaterialG_SelectedIndexChanged" /></td></tr>
        <tr><td><asp:Label ID="lblGradeCap" runat="server" settings_key="CncPost_Grade" /></td>
            <td><asp:DropDownList ID="cmbMT" runat="server" AutoPostBack="true" OnSelectedIndexChanged="cmbMT_SelectedIndexChanged">
                    <asp:ListItem Value="1" Text="IC908KR1" />
                    <asp:ListItem Value="2" Text="IC907" />
                    <asp:ListItem Value="3" Text="IC908" />
                    <asp:ListItem Value="4" Text="IC908KP" />
                    <asp:ListItem Value="5" Text="IC928" />
                    <asp:ListItem Value="6" Text="IC997" />
                </asp:DropDownList>
                <asp:TextBox ID="txtMT" runat="server" Visible="false" /></td></tr>
        <tr><td><asp:Label ID="lblMachinabilityCap" runat="server" settings_key="CncPost_Machinability" /></td>
            <td><asp:DropDownList ID="cmbMachinability" runat="server" AutoPostBack="true" OnSelectedIndexChanged="cmbMachinability_SelectedIndexChanged">
                    <asp:ListItem Value="1" Text="1" /><asp:ListItem Value="2" Text="2" /><asp:ListItem Value="3" Text="3" />
                    <asp:ListItem Value="4" Text="4" /><asp:ListItem Value="5" Text="5" /><asp:ListItem Value="6" Text="6" />
                    <asp:ListItem Value="7" Text="7" /><asp:ListItem Value="8" Text="8" /><asp:ListItem Value="9" Text="9" />
                    <asp:ListItem Value="10" Text="10" />
                </asp:DropDownList></td></tr>
        <tr><td><asp:Label ID="lblUnitsCap" runat="server" settings_key="CncPost_Units" /></td>
            <td><asp:RadioButtonList ID="rdbMmInch" runat="server" RepeatDirection="Horizontal" AutoPostBack="true" OnSelectedIndexChanged="rdbMmInch_SelectedIndexChanged">
                    <asp:ListItem Value="mm" Text="mm" Selected="True" />
                    <asp:ListItem Value="inch" Text="inch" />
                </asp:RadioButtonList>
                <span style="display: none;">
                    <asp:RadioButton ID="rbtMm" runat="server" GroupName="CncPostUnits" Text="mm" Checked="true" AutoPostBack="true" OnCheckedChanged="rbtMm_Click" />
                    <asp:RadioButton ID="rbtInch" runat="server" GroupName="CncPostUnits" Text="inch" AutoPostBack="true" OnCheckedChanged="rbtInch_Click" />
                </span></td></tr>
    </table>
    <asp:Label ID="lblCuttingDataHead" runat="server" settings_key="CncPost_CuttingData" Font-Bold="true" />
    <table id="tblCalcData" runat="server">
        <tr><td>Vc</td><td><asp:TextBox ID="txtCD_Vc" runat="server" AutoPostBack="true" OnTextChanged="txtCD_Vc_TextChanged" /></td>
            <td><asp:Label ID="lblmMin" runat="server" Text="m/min" /><asp:Label ID="lblftMin" runat="server" Text="ft/min" Visible="false" /></td></tr>
        <tr><td>Fz</td><td><asp:TextBox ID="txtCD_Fz" runat="server" AutoPostBack="true" OnTextChanged="txtCD_Fz_TextChanged" /></td>
            <td><asp:Label ID="lblmmTooth" runat="server" Text="mm/tooth" /><asp:Label ID="lblinchTooth" runat="server" Text="inch/tooth" Visible="false" /></td></tr>
        <tr><td>N</td><td><asp:TextBox ID="txtCD_N" runat="server" AutoPostBack="true" OnTextChanged="txtCD_N_TextChanged" /></td>
            <td>rpm</td></tr>
        <tr><td>Vf</td><td><asp:TextBox ID="txtCD_Vf" runat="server" AutoPostBack="true" OnTextChanged="txtCD_Vf_TextChanged" /></td>
            <td><asp:Label ID="lblmmMin" runat="server" Text="mm/min" /><asp:Label ID="lblinchMin" runat="server" Text="inch/min" Visible="false" /></td></tr>
        <tr><td><asp:Label ID="lblCycleTimeCap" runat="server" settings_key="CncPost_CycleTime" /></td>
            <td><span id="spnCycleTime"><%= UserThreadDetail == null ? "" : UserThreadDetail.CycleTime.ToString() %></span></td><td>min</td></tr>
    </table>
    <asp:ImageButton ID="btnNext" runat="server" ImageUrl="Graphics_Data/btns/eng/next_R.gif" AlternateText="Next" OnClick="btnNext_Click" />
</div>
</asp:Content>
