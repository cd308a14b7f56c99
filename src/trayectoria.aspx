<%@ Page Title="Trayectoria académica" Language="vb" AutoEventWireup="false" MasterPageFile="~/SiteL.Master" CodeBehind="trayectoria.aspx.vb" Inherits="WebSicep.trayectoria" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <p>Fecha: <asp:Label ID="lblFecha" runat="server"></asp:Label></p>
    <p>Registro: <asp:TextBox ID="txtRegistros" runat="server" ReadOnly="true"></asp:TextBox></p>
    <p>Nombre: <asp:Label ID="lblNomre" runat="server"></asp:Label></p>
    <p>Escuela: <asp:Label ID="lblEscuela" runat="server"></asp:Label></p>
    <p>Programa: <asp:Label ID="lblPrograma" runat="server"></asp:Label></p>
    <p>Créditos: <asp:Label ID="lblCreditos" runat="server"></asp:Label></p>
    <p>Situación: <asp:Label ID="lblSituacion" runat="server"></asp:Label></p>
    <p>Periodo actual: <asp:Label ID="Label4" runat="server"></asp:Label></p>
    <p>Contador: <asp:Label ID="lblReprobadas" runat="server"></asp:Label></p>
    <p><asp:Label ID="MsgError" runat="server" Visible="false"></asp:Label></p>
    <asp:GridView ID="dgAlumno" runat="server"></asp:GridView>
    <asp:GridView ID="dgDatos" runat="server"></asp:GridView>
    <asp:GridView ID="dgCalificaciones" runat="server"></asp:GridView>
</asp:Content>
