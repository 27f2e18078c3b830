Imports Datamate.Mediware.CAS.Domain

' Answers the page's name look-ups (ReqType ST_GetStoresList or ST_GetOutletsList) as JSON for jQuery UI's autocomplete.
Partial Public Class PharmacyStore_PharmacyStoreAjaxRequest
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim objPharmacyStoreBL As New PharmacyStoreBLL
        ' dt starts empty, so a missing or unknown ReqType still answers "[]".
        Dim dt As New DataTable
        Dim lstItems As New List(Of Dictionary(Of String, String))
        Select Case Request.QueryString("ReqType")
            Case "ST_GetStoresList"
                ' Word and MhCode are bound as query parameters. The term value that jQuery UI
                ' sends is not read here.
                dt = objPharmacyStoreBL.GetStoresList(Request.QueryString("Word"), Request.QueryString("MhCode"))
            Case "ST_GetOutletsList"
                dt = objPharmacyStoreBL.GetOutletsList(Request.QueryString("Word"), Request.QueryString("MhCode"))
        End Select
        For Each dr As DataRow In dt.Rows
            ' For example, code S1 named Main gives the label "Main (S1)" and the value and data
            ' "S1^Main". The caret separates code from name for whatever reads the chosen item.
            lstItems.Add(New Dictionary(Of String, String) From {
                {"label", dr("description") & " (" & dr("code") & ")"},
                {"value", dr("code") & "^" & dr("description")},
                {"data", dr("code") & "^" & dr("description")}})
        Next
        Response.ContentType = "application/json"
        ' JavaScriptSerializer writes each Dictionary as an object with its keys in insertion
        ' order: label, value, data.
        Response.Write(New System.Web.Script.Serialization.JavaScriptSerializer().Serialize(lstItems))
        ' Response.End stops the page by raising ThreadAbortException, so no page markup follows
        ' the JSON.
        Response.End()
    End Sub
End Class
