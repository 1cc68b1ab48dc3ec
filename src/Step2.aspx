<%@ Page AutoEventWireup="false" CodeBehind="Step2.aspx.vb" Inherits="User_Step2" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/GenericPopup.ascx" TagName="GenericPopup" TagPrefix="uc" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title></title>
</head>
<body>
<form id="form1" runat="server">
    <asp:ScriptManager runat="server" />
    <asp:Image ID="Image1" runat="server" AlternateText="Step 2: Vehicle and Tire Info" />
    <asp:ImageButton ID="btnContactUs" runat="server" AlternateText="Contact Us" CausesValidation="false" />
    <asp:UpdatePanel ID="upStep2" runat="server">
        <ContentTemplate>
            <asp:Panel ID="Panel1" runat="server">
                <h3>Dealer</h3>
                <p>
                    <asp:TextBox ID="txtPurchaseDate" runat="server" />
                    <asp:ImageButton ID="btnCalander" runat="server" AlternateText="Calendar" CausesValidation="false" OnClientClick="return false;" />
                    <ajaxToolkit:CalendarExtender ID="CalendarExtender1" runat="server" TargetControlID="txtPurchaseDate" />
                    <asp:RequiredFieldValidator ID="RequiredFieldValidator5" runat="server" ControlToValidate="txtPurchaseDate" ErrorMessage="Date of purchase is required." Display="Dynamic" />
                    <ajaxToolkit:ValidatorCalloutExtender ID="ValidatorCalloutExtender5" runat="server" TargetControlID="RequiredFieldValidator5" />
                </p>
                <p>
                    <asp:DropDownList ID="ddlDealerState" runat="server" AutoPostBack="true" AppendDataBoundItems="true" />
                    <asp:RequiredFieldValidator ID="RequiredFieldValidator3" runat="server" ControlToValidate="ddlDealerState" ErrorMessage="Dealer state is required." Display="Dynamic" />
                    <ajaxToolkit:ValidatorCalloutExtender ID="ValidatorCalloutExtender3" runat="server" TargetControlID="RequiredFieldValidator3" />
                    <asp:DropDownList ID="ddlCity" runat="server" AutoPostBack="true" AppendDataBoundItems="true" />
                    <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="ddlCity" ErrorMessage="Dealer city is required." Display="Dynamic" />
                    <ajaxToolkit:ValidatorCalloutExtender ID="ValidatorCalloutExtender1" runat="server" TargetControlID="RequiredFieldValidator1" />
                    <asp:DropDownList ID="ddlDealerName" runat="server" AutoPostBack="true" AppendDataBoundItems="true" />
                    <asp:RequiredFieldValidator ID="RequiredFieldValidator9" runat="server" ControlToValidate="ddlDealerName" ErrorMessage="Dealer name is required." Display="Dynamic" />
                    <ajaxToolkit:ValidatorCalloutExtender ID="ValidatorCalloutExtender9" runat="server" TargetControlID="RequiredFieldValidator9" />
                </p>
                <table id="tblSoccer" runat="server">
                    <tr>
                        <td><asp:DropDownList ID="ddlSoccerLeague" runat="server" Visible="false" /></td>
                        <td>
                            <asp:TextBox ID="txtRebateCode" runat="server" />
                            <ajaxToolkit:TextBoxWatermarkExtender ID="tbwRebateCode" runat="server" TargetControlID="txtRebateCode" WatermarkText="Soccer Rebate Code" />
                            <asp:Image ID="imgRebateHelp" runat="server" AlternateText="What is this?" />
                            <ajaxToolkit:BalloonPopupExtender ID="bpeRebateCode" runat="server" TargetControlID="imgRebateHelp" BalloonPopupControlID="pnlRebateHelp" />
                        </td>
                    </tr>
                </table>
                <asp:RadioButtonList ID="rblDealerLocation" runat="server" />
                <p>
                    <asp:TextBox ID="txtInvoiceNum" runat="server" />
                    <ajaxToolkit:TextBoxWatermarkExtender ID="TextBoxWatermarkExtender1" runat="server" TargetControlID="txtInvoiceNum" WatermarkText="*Invoice Number" />
                    <asp:RequiredFieldValidator ID="RequiredFieldValidator4" runat="server" ControlToValidate="txtInvoiceNum" ErrorMessage="Invoice number is required." Display="Dynamic" />
                    <ajaxToolkit:ValidatorCalloutExtender ID="ValidatorCalloutExtender4" runat="server" TargetControlID="RequiredFieldValidator4" />
                </p>
                <h3>Tires</h3>
                <asp:Image ID="Image2" runat="server" AlternateText="Tires" />
                <p>
                    <asp:DropDownList ID="ddlTireBrand" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ddlTireBrand_SelectedIndexChanged" />
                    <asp:RequiredFieldValidator ID="rfvTireBrand" runat="server" ControlToValidate="ddlTireBrand" InitialValue="-1" ErrorMessage="Tire brand is required." Display="Dynamic" />
                    <ajaxToolkit:ValidatorCalloutExtender ID="vceTireBrand" runat="server" TargetControlID="rfvTireBrand" />
                    <asp:DropDownList ID="ddlTireModel" runat="server" AutoPostBack="true" AppendDataBoundItems="true" />
                    <asp:RequiredFieldValidator ID="RequiredFieldValidator6" runat="server" ControlToValidate="ddlTireModel" ErrorMessage="Tire model is required." Display="Dynamic" />
                    <ajaxToolkit:ValidatorCalloutExtender ID="ValidatorCalloutExtender6" runat="server" TargetControlID="RequiredFieldValidator6" />
                    <asp:DropDownList ID="ddlTireSize" runat="server" AppendDataBoundItems="true" />
                    <asp:RequiredFieldValidator ID="RequiredFieldValidator7" runat="server" ControlToValidate="ddlTireSize" ErrorMessage="Tire size is required." Display="Dynamic" />
                    <ajaxToolkit:ValidatorCalloutExtender ID="ValidatorCalloutExtender7" runat="server" TargetControlID="RequiredFieldValidator7" />
                </p>
                <h3>Vehicle</h3>
                <p>
                    <asp:DropDownList ID="ddlYear" runat="server" AutoPostBack="true" AppendDataBoundItems="true" />
                    <asp:RequiredFieldValidator ID="RequiredFieldValidator8" runat="server" ControlToValidate="ddlYear" ErrorMessage="Year of car is required." Display="Dynamic" />
                    <ajaxToolkit:ValidatorCalloutExtender ID="ValidatorCalloutExtender8" runat="server" TargetControlID="RequiredFieldValidator8" />
                    <asp:DropDownList ID="ddlCarMake" runat="server" AutoPostBack="true" AppendDataBoundItems="true" />
                    <asp:RequiredFieldValidator ID="RequiredFieldValidator10" runat="server" ControlToValidate="ddlCarMake" ErrorMessage="Make of car is required." Display="Dynamic" />
                    <ajaxToolkit:ValidatorCalloutExtender ID="ValidatorCalloutExtender10" runat="server" TargetControlID="RequiredFieldValidator10" />
                    <asp:DropDownList ID="ddlCarModel" runat="server" AppendDataBoundItems="true" />
                    <asp:RequiredFieldValidator ID="RequiredFieldValidator11" runat="server" ControlToValidate="ddlCarModel" ErrorMessage="Model of car is required." Display="Dynamic" />
                    <ajaxToolkit:ValidatorCalloutExtender ID="ValidatorCalloutExtender11" runat="server" TargetControlID="RequiredFieldValidator11" />
                </p>
                <asp:Button ID="btnNext" runat="server" Text="Next" />
            </asp:Panel>
        </ContentTemplate>
    </asp:UpdatePanel>
    <asp:Panel ID="pnlRebateHelp" runat="server" style="display:none">
        <asp:Image ID="imgRebateHelpTip" runat="server" AlternateText="Your soccer league gives you the rebate code." />
    </asp:Panel>
    <uc:GenericPopup ID="ModalPopup" runat="server" />
</form>
</body>
</html>
