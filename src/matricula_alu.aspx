<%@ Page Title="Consulta de alumnos" Language="vb" AutoEventWireup="false" ValidateRequest="false" MasterPageFile="~/Site.Master" CodeBehind="matricula_alu.aspx.vb" Inherits="WebSicep.matricula_alu" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <p>Escuela: <asp:Label ID="lblEscuela" runat="server"></asp:Label> <asp:Label ID="lblEscuelad" runat="server"></asp:Label></p>
    <p>Registro: <asp:TextBox ID="txtRegistro" runat="server"></asp:TextBox>
        <asp:Button ID="btnSafe" runat="server" Text="Buscar" /></p>
    <p><asp:Label ID="MsgError" runat="server" Visible="false"></asp:Label></p>
    <asp:GridView ID="dgAlumno" runat="server"></asp:GridView>
    <asp:GridView ID="dgConsejero" runat="server"></asp:GridView>
    <asp:GridView ID="dgCalificaciones" runat="server"></asp:GridView>
</asp:Content>
