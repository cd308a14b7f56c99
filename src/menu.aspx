<%@ Page Title="Menú del alumno" Language="vb" MasterPageFile="~/SiteL.Master" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <ul>
        <li><a href="trayectoria.aspx">Trayectoria académica</a></li>
        <li><a href="inscripcion_a.aspx">Inscripción</a></li>
    </ul>
</asp:Content>
