<%@ Page Title="Unidades de aprendizaje" Language="vb" AutoEventWireup="false" MasterPageFile="~/Site.Master" CodeBehind="consulta_ua.aspx.vb" Inherits="WebSicep.consulta_ua" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <p>Escuela: <asp:Label ID="lblEscuela" runat="server"></asp:Label> <asp:Label ID="lblEscuelad" runat="server"></asp:Label></p>
    <p>Programa: <asp:DropDownList ID="ddlProgramas" runat="server" DataTextField="DescripcionPrograma" DataValueField="CvePrograma"></asp:DropDownList>
        <asp:Button ID="btnSafe" runat="server" Text="Consultar" /></p>
    <p><asp:Label ID="MsgError" runat="server" Visible="false"></asp:Label></p>
    <asp:GridView ID="dgUa" runat="server" Visible="false"></asp:GridView>
</asp:Content>
