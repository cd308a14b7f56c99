<%@ Page Title="Inscripción" Language="vb" AutoEventWireup="false" MasterPageFile="~/SiteL.Master" CodeBehind="inscripcion_a.aspx.vb" Inherits="WebSicep.inscripcion_a" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <asp:Menu ID="Menu1" runat="server">
        <Items>
            <asp:MenuItem NavigateUrl="~/menu.aspx" Text="Menú" />
            <asp:MenuItem NavigateUrl="~/trayectoria.aspx" Text="Trayectoria académica" />
        </Items>
    </asp:Menu>
</asp:Content>
