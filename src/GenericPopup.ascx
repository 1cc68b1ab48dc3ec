<%@ Control AutoEventWireup="false" CodeBehind="GenericPopup.ascx.vb" Inherits="GenericPopup" %>
