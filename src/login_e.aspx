<%@ Page Title="Acceso" Language="vb" AutoEventWireup="false" MasterPageFile="~/SiteMaster.Master" CodeBehind="login_e.aspx.vb" Inherits="WebSicep.login_e" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <asp:Panel ID="pnLogin" runat="server">
        <asp:Label ID="lblUser" runat="server" Text="Usuario:" AssociatedControlID="txtUsuario"></asp:Label>
        <asp:TextBox ID="txtUsuario" runat="server"></asp:TextBox>
        <asp:RequiredFieldValidator ID="RFieldVUsuario" runat="server" ControlToValidate="txtUsuario" ErrorMessage="Escriba su usuario"></asp:RequiredFieldValidator>
        <asp:Label ID="lblpwd" runat="server" Text="Contraseña:" AssociatedControlID="txtPwd"></asp:Label>
        <asp:TextBox ID="txtPwd" runat="server" TextMode="Password"></asp:TextBox>
        <asp:RequiredFieldValidator ID="RFVContrasena" runat="server" ControlToValidate="txtPwd" ErrorMessage="Escriba su contraseña"></asp:RequiredFieldValidator>
        <asp:Button ID="btnValidar" runat="server" Text="Entrar" />
        <asp:Button ID="btnOut" runat="server" Text="Salir" CausesValidation="false" />
    </asp:Panel>
    <asp:Label ID="lblError" runat="server" Visible="false"></asp:Label>
    <asp:GridView ID="dgUsuario" runat="server" Visible="false"></asp:GridView>
</asp:Content>
