<%@ Page Language="VB" %>
<%-- Stand-in for the larger program's login page: it puts UserCode, UserName, HoCode and StoreCounter from the
     query string into the session and opens the Monthly Stock Process page. scripts/start.sh links it into src/. --%>
<script runat="server">
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        For Each strKey As String In New String() {"UserCode", "UserName", "HoCode", "StoreCounter"}
            Session(strKey) = Request.QueryString(strKey)
        Next
        Response.Redirect("~/PharmacyStore/MonthlyStockProcess.aspx")
    End Sub
</script>
