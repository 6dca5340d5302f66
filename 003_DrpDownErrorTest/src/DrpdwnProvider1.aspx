<%@ Page Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="DrpDownErrorTest.DrpdwnProvider1" %>
<%@ Register Assembly="GridStandIn" Namespace="Infragistics.Web.UI.GridControls" TagPrefix="ig" %>
<asp:Content ID="Content1" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <asp:ScriptManager ID="ScriptManager" runat="server" />
    <asp:PlaceHolder ID="PlaceHolder1" runat="server" />
    <ig:WebDataGrid ID="uwgInput1" runat="server" />
    <asp:TextBox ID="txtSQL1" runat="server" TextMode="MultiLine" />
</asp:Content>
