<%@ Page Title="Consulta por apellidos" Language="vb" AutoEventWireup="false" MasterPageFile="~/Site.Master" CodeBehind="matricula_ap_am.aspx.vb" Inherits="WebSicep.matricula_ap_am" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <p>Escuela: <asp:Label ID="lblEscuela" runat="server"></asp:Label></p>
</asp:Content>
