<%@ Control AutoEventWireup="false" CodeBehind="GenericPopup.ascx.vb" Inherits="GenericPopup" %>
<asp:UpdatePanel ID="upPopup" runat="server">
    <ContentTemplate>
        <asp:Panel ID="pnlPopup" runat="server" Visible="false" EnableViewState="false">
            <asp:Literal ID="litMessage" runat="server" />
        </asp:Panel>
    </ContentTemplate>
</asp:UpdatePanel>
