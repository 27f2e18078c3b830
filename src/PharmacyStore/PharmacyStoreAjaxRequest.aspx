<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="~/PharmacyStore/PharmacyStoreAjaxRequest.aspx.vb" Inherits="PharmacyStore_PharmacyStoreAjaxRequest" %>
