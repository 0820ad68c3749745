<%@ Control Language="C#" AutoEventWireup="true" CodeBehind="LanguageChooseControl.ascx.cs" Inherits="LanguageChoose" %>
<div style="padding: 10px;">
    <asp:Label ID="lblGGG" runat="server"></asp:Label>
    <h2><asp:Label ID="lblWelcomeTitle" runat="server"></asp:Label></h2>
    <asp:Panel ID="pnlChooseLanguage" runat="server">
        <asp:Label ID="lblInsructions" runat="server"></asp:Label>
        <br /><br />
        <asp:ImageButton ID="btnEng" runat="server" ImageUrl="Graphics_Data/btns/lang/eng_R.gif" AlternateText="English" OnClick="btn_click" />
        <asp:ImageButton ID="btnRus" runat="server" ImageUrl="Graphics_Data/btns/lang/rus_R.gif" AlternateText="Русский" OnClick="btn_click" />
        <asp:ImageButton ID="btnKor" runat="server" ImageUrl="Graphics_Data/btns/lang/kor_R.gif" AlternateText="한국어" OnClick="btn_click" />
        <asp:ImageButton ID="btnPor" runat="server" ImageUrl="Graphics_Data/btns/lang/por_R.gif" AlternateText="Português" OnClick="btn_click" />
        <asp:ImageButton ID="btnGer" runat="server" ImageUrl="Graphics_Data/btns/lang/ger_R.gif" AlternateText="Deutsch" OnClick="btn_click" />
        <asp:ImageButton ID="btnJap" runat="server" ImageUrl="Graphics_Data/btns/lang/jap_R.gif" AlternateText="日本語" OnClick="btn_click" />
        <br />
        <asp:ImageButton ID="btnIta" runat="server" ImageUrl="Graphics_Data/btns/lang/ita_R.gif" AlternateText="Italiano" OnClick="btn_click" />
        <asp:ImageButton ID="btnSpa" runat="server" ImageUrl="Graphics_Data/btns/lang/spa_R.gif" AlternateText="Español" OnClick="btn_click" />
        <asp:ImageButton ID="btnChi" runat="server" ImageUrl="Graphics_Data/btns/lang/chi_R.gif" AlternateText="中文" OnClick="btn_click" />
        <asp:ImageButton ID="btnFre" runat="server" ImageUrl="Graphics_Data/btns/lang/fre_R.gif" AlternateText="Français" OnClick="btn_click" />
        <asp:ImageButton ID="btnPol" runat="server" ImageUrl="Graphics_Data/btns/lang/pol_R.gif" AlternateText="Polski" OnClick="btn_click" />
        <asp:ImageButton ID="btnTur" runat="server" ImageUrl="Graphics_Data/btns/lang/tur_R.gif" AlternateText="Türkçe" OnClick="btn_click" />
    </asp:Panel>
    <asp:TextBox ID="txtEULA" runat="server" TextMode="MultiLine" ReadOnly="true" Rows="16" Columns="80" Visible="false"></asp:TextBox>
    <br />
    <asp:ImageButton ID="btnDecline" runat="server" ImageUrl="Graphics_Data/btns/eng/decline_R.gif" AlternateText="Decline" Visible="false" OnClick="btnDecline_Click" />
    <asp:ImageButton ID="btnContinue" runat="server" ImageUrl="Graphics_Data/btns/eng/continue_R.gif" AlternateText="Continue" Visible="false" OnClick="btnContinue_Click" />
    <div id="offlineVersion" runat="server"></div>
    <br />
    <asp:Label ID="lblCreator" runat="server"></asp:Label>
</div>
